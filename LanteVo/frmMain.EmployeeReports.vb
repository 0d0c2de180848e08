' Handles the employee-report toolbar clicks by preparing one shared report filter dialog and then
' showing it. mnuEmployeeReports first calls fp_SaveFilters and fp_AssignParent on
' frmRptFilter.DefInstance. It then matches the clicked tool's key to a Crystal Reports file under
' gs_ReportDir and writes that report's settings into the dialog: which option groups are visible
' and the table code each uses, one date filter with its field, and up to three combo filters.
' Each combo filter gets a caption, a qualified filter field, a key column and a list query. After
' the Select Case it calls fp_AssignParent again, then Show, fp_formActivate and BringToFront, so
' every setting is in place before the dialog appears.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBFixedString = Microsoft.VisualBasic.CompilerServices.FixedLengthString
Imports Microsoft.VisualBasic
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinScrollBar
Imports Infragistics.Shared
Imports System.Drawing.Printing
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Select Case on e.Tool.Key chooses the report, and sender is not used. Several keys
    ''' differ in casing ("mnuEmployee7", "mnuemployee15", "MnuEmpComTime"), and each Case lists its
    ''' key exactly as written.
    ''' </summary>
    Public Sub mnuEmployeeReports(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Scratch holder for the list queries. Each rsSQLn property is assigned from it right
        ' after it is set, so no query carries over from one filter slot to the next.
        Dim rsSQL As String

        ' frmRptFilter.DefInstance is one dialog reused by every report. fp_SaveFilters clears its
        ' report settings first, so a property a Case leaves unset starts empty; only the option
        ' check boxes keep their states.
        With frmRptFilter.DefInstance
            .fp_SaveFilters()
            ' Called here with the dialog's DefInstance before any report settings are written. It
            ' is called again after the Select Case with frmRptFilter itself.
            Call fp_AssignParent(frmRptFilter.DefInstance)
            ' There is no Case Else. An unmatched key still reaches Show, and the dialog opens
            ' with no report file, filters or queries.
            Select Case e.Tool.Key
                '**********************************
                'Employee Time Card Summary Report
                '**********************************
                Case "mnuEmployee1"
                    ' gs_ReportDir is joined to the relative path with '+' and no separator is
                    ' added, so the directory value must end in a backslash. A directory value
                    ' ending in "Reports" would give "ReportsEmployee\Employee Time Card
                    ' Summary.rpt".
                    .fs_ReportName = gs_ReportDir + "Employee\Employee Time Card Summary.rpt"
                    ' The clients group is hidden in every case of this handler. That includes
                    ' mnuemployee14, which still offers a client combo filter.
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    ' In each case here, the option codes match the table named by dateField1.
                    ' Time-entry reports use "TE" with TimeEntry.TEDate, the expense cases use
                    ' "EL" with ExpenseLog.ELDate, and mnuemployee14 uses "TX" with
                    ' TimeExpense.TEDate.
                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    ' Only the visibility flag is set here. strOT stays empty, as fp_SaveFilters
                    ' left it.
                    .blnOTVisible = False

                    ' Only the first date filter is ever used, because dateVisible2 is False in
                    ' every case. dateField1 names the qualified column that the date range is
                    ' tied to.
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    ' Filter slot 1 takes four values: the visible flag, the caption, filterField1
                    ' as the qualified table.column the filter is tied to, and comboField1 as the
                    ' column of rsSQL1 that supplies the key. EmployeeID is the first column that
                    ' rsSQL1 selects.
                    .filterVisible1 = True
                    ' The caption plurals the first customizable employee label by appending "s".
                    ' With gs_Employee_CusLabels(0) set to "Worker", the combo caption reads "All
                    ' Workers".
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    ' The employee list is a fixed query that returns ID, first and last name,
                    ' ordered by EmployeeID. It is repeated in every case that lists employees,
                    ' and only mnuemployee16 selects the last name before the first. A change to
                    ' these columns therefore has to be made in each case.
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    ' Slot 2 is the project filter in every case that shows it, except
                    ' mnuemployee14, where it lists clients. mnuEmployee13 and mnuemployee16 hide
                    ' slot 2.
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    ' Unlike the employee list, the project list query is built by fp_SetEmpCtrSQL
                    ' from the string "Project" rather than written inline.
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    ' Slot 3 is hidden for this report, so its caption, field and query are not
                    ' set in this case.
                    .filterVisible3 = False    'added for employee center

                '*********************************************
                'Employee Time Card Summary Report (Weekly)
                '*********************************************
                Case "mnuEmployee2"
                    ' From here through mnuEmployee6, each case sets the same options, date and
                    ' filters as mnuEmployee1 and differs only in the report file. mnuEmployee12
                    ' and MnuEmpComTime repeat the same settings again.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Time Card Summary(weekly).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                '*********************************************
                'Employee Time Card Summary Report (Bi-weekly)
                '*********************************************
                Case "mnuEmployee3"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Time Card Summary(bi-weekly).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                '*********************************************
                'Employee Time Card Summary Report (Monthly)
                '*********************************************
                Case "mnuEmployee4"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Time Card Summary(monthly).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                '*****************************************
                'Employee Time Card Report (bi-weekly)(compact)
                '*****************************************
                Case "mnuEmployee5"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Time Card(bi-weekly)(compact).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                '*****************************************
                'Employee Time Card Report (bi-weekly)
                '*****************************************
                Case "mnuEmployee6"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Time Card(bi-weekly).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                '********************
                'Employee Expense Log
                '********************
                Case "mnuEmployee7", "mnuemployee15"
                    ' Two keys share this case. The If picks the file: "mnuemployee15" opens the
                    ' expenses-by-item report from the TimeExpense folder, and "mnuEmployee7"
                    ' opens the employee expenses report. Both branches give the approved option
                    ' the same visibility and the same "EL" code, so the two keys end up with
                    ' identical filters.
                    If e.Tool.Key = "mnuemployee15" Then
                        .fs_ReportName = gs_ReportDir + "TimeExpense\Expenses By Item.rpt"
                        .blnApprovedVisible = True
                        .strApproved = "EL"
                    Else
                        .fs_ReportName = gs_ReportDir + "Employee\Employee Expenses.rpt"
                        .blnApprovedVisible = True
                        .strApproved = "EL"
                    End If

                    .blnClientsVisible = False

                    .blnProjectsVisible = False

                    ' The expense reports use "EL" for each option group they show, pairing with
                    ' the ExpenseLog date field below.
                    .blnBillableVisible = True
                    .strBillable = "EL"

                    .blnBilledVisible = True
                    .strBilled = "EL"


                    .blnOTVisible = False

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    ' The date range for expenses targets ExpenseLog.ELDate rather than
                    ' TimeEntry.TEDate, and the employee and project filters also point at
                    ' expense-table columns.
                    .dateField1 = "ExpenseLog.ELDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "Expenselog.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "Expenselog.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                                        'added for employee center

                    ' Slot 3 is visible only here and in mnuemployee14. Here it lists expense
                    ' items, keyed on ExpID, from the query fp_SetEmpCtrSQL builds for "Expense".
                    .filterVisible3 = True
                    ' This caption uses the expense code label without adding a plural "s". A
                    ' label of "Expense" gives "All Expense Items".
                    .filterCaption3 = "All " + gs_ExpenseCode_CusLabels(0) + " Items"
                    .filterField3 = "Expenselog.ExpID"
                    .comboField3 = "ExpID"
                    rsSQL = fp_SetEmpCtrSQL("Expense")
                    .rsSQL3 = rsSQL


                '****************************************
                'Employee Hours and Billable Hours Report
                '****************************************
                Case "mnuEmployee8"
                    ' Unlike the time card cases, this one hides the approved option and leaves
                    ' strApproved unset. Its report file sits under the Analysis folder rather
                    ' than Employee.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Analysis\A-Hours B-Hours Comparison.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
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
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center
                    .filterVisible3 = False    'added for employee center


                '************************
                'Employee Verification RS
                '************************
                Case "mnuEmployee9"
                    ' This case shows both the projects option and the OT option. It is one of
                    ' only two cases with OT visible, the other being mnuemployee14, and here OT
                    ' gets the "TE" code.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "TimeExpense\Time Verification(with memo).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = True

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
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center


                'Employee Vacation, Sick and Holiday Hours Report
                Case "mnuEmployee10"
                    ' This case shows the projects option but hides approved and OT, so neither
                    ' strApproved nor strOT is assigned here.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Vac Sick Holiday Hours.rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = True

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
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center

                    .filterVisible3 = False    'added for employee center

                'Employee Vacation Sick Holiday Comparision Report
                Case "mnuEmployee11"
                    ' This case differs from mnuEmployee10 only in its report file and in hiding
                    ' the projects option as well.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Vac Sick Holiday(comparison).rpt"
                    .blnClientsVisible = False

                    .blnProjectsVisible = False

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
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL2 = rsSQL                        'added for employee center
                    .filterVisible3 = False    'added for employee center

                Case "mnuEmployee12"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Emp Weekly Time by Department.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = True
                    .strBillable = "TE"
                    .blnBilledVisible = True
                    .strBilled = "TE"
                    .blnApprovedVisible = True
                    .strApproved = "TE"
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")    'Added for Employee center
                    .rsSQL2 = rsSQL
                    .filterVisible3 = False    'added for employee center

                'Employee Master File (detail)
                Case "mnuEmployee13"
                    ' The master file report is not tied to time entries. Every option group and
                    ' both date filters are hidden, so no option codes or date field are set. Its
                    ' single employee filter points at Employee.EmployeeID instead of
                    ' TimeEntry.EmployeeID.
                    .fs_ReportName = gs_ReportDir + "Employee\Employee Master File(detail).rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"                           'Customize Employee Label
                    .filterField1 = "Employee.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL

                    ' With slots 2 and 3 hidden, the employee is the only selection this report
                    ' offers.
                    .filterVisible2 = False    'added for employee center
                    .filterVisible3 = False    'added for employee center
                'Employee Comp Time File (detailed)
                Case "MnuEmpComTime"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir + "Employee\Employee Comp Time.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = True
                    .strBillable = "TE"
                    .blnBilledVisible = True
                    .strBilled = "TE"
                    .blnApprovedVisible = True
                    .strApproved = "TE"
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")
                    .rsSQL2 = rsSQL
                    .filterVisible3 = False
                Case "mnuemployee14"
                    ' This report reads a TimeExpense source, so every option group uses the "TX"
                    ' code and the date and employee filters point at TimeExpense columns. The
                    ' project and client filters point at Project columns.
                    .fs_ReportName = gs_ReportDir + "Project\Employee Time and Expense.rpt" ' added for employee center
                    ' Only this case calls fp_ResetCheckBoxes. The call runs before
                    ' chkUnApproved.Checked is assigned below, so that assignment is the last
                    ' change made to that box before the dialog opens.
                    .fp_ResetCheckBoxes()
                    .blnClientsVisible = False
                    .blnProjectsVisible = True
                    .blnBillableVisible = True
                    .strBillable = "TX"

                    .blnBilledVisible = True
                    .strBilled = "TX"

                    .blnApprovedVisible = True
                    .strApproved = "TX"

                    .blnOTVisible = True
                    .strOT = "TX"
                    ' The box is ticked on the dialog's control itself rather than through a
                    ' report property. No other case changes a check box directly.
                    .chkUnApproved.Checked = True

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeExpense.TEDate"
                    .dateVisible2 = False
                    ' The slot order differs from the other cases: slot 1 holds projects, slot 2
                    ' clients and slot 3 employees. Code that reads rsSQL1 or filterField1 cannot
                    ' assume it holds an employee list.
                    .filterVisible1 = True
                    .filterCaption1 = "All " + gs_Project_CusLabels(0) + "s" 'Customize Projects Label
                    .filterField1 = "Project.ProjectID"
                    .comboField1 = "ProjectID"
                    rsSQL = fp_SetEmpCtrSQL("Project")       'added for employee center
                    .rsSQL1 = rsSQL                        'added for employee center
                    .filterVisible2 = True
                    .filterCaption2 = "All " + gs_Client_CusLabels(0) + "s" 'Customize Clients Label
                    .filterField2 = "Project.ClientID"
                    .comboField2 = "ClientID"
                    ' The client list is an inline query returning ID, company, first and last
                    ' name, ordered by ClientID. ClientID, its first column, is the combo key, and
                    ' it is the only client list in this handler.
                    rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = rsSQL
                    .filterVisible3 = True    'added for employee center
                    .filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                    .filterField3 = "TimeExpense.EmployeeID"
                    .comboField3 = "EmployeeID"
                    rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL3 = rsSQL
                Case "mnuemployee16"
                    ' For the work-in-hand report, every option group except projects is hidden,
                    ' both date filters are hidden, and the single filter chooses a manager.
                    .fs_ReportName = gs_ReportDir + "Billing\Work in hand by Project Manager.rpt" ' added for employee center
                    .blnClientsVisible = False
                    .blnProjectsVisible = True
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All Managers"
                    ' The manager is stored as Project.EmployeeID, so the employee table supplies
                    ' the choices. The caption is the fixed text "All Managers" rather than one
                    ' built from the customizable employee label.
                    .filterField1 = "Project.EmployeeID"
                    .comboField1 = "EmployeeID"
                    ' This employee query selects last name before first name. The combo's key
                    ' column is still EmployeeID, which remains the first column.
                    rsSQL = "SELECT EmployeeID, EmpLName, EmpFName FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rsSQL
                    .filterVisible2 = False
                    .filterVisible3 = False    'added for employee center

            End Select
            ' This second call runs after every case has written its settings, and it passes
            ' frmRptFilter rather than frmRptFilter.DefInstance.
            Call fp_AssignParent(frmRptFilter)
            ' Show runs only after all report settings are written. If the dialog is already
            ' visible, Windows Forms Show leaves it open.
            .Show()
            ' fp_formActivate is called explicitly after Show on every click, including when the
            ' dialog was already visible.
            .fp_formActivate()
            ' BringToFront raises the dialog in z-order, which matters when it was already open
            ' behind other windows.
            .BringToFront()
        End With
    End Sub
End Class
