' Turns a click on a project-report toolbar tool into a configured report filter dialog and shows
' it. The handler takes the shared frmRptFilter instance, has it reset through fp_SaveFilters,
' then picks one Case by the clicked tool's key. That Case writes the report path, which check
' boxes are visible and the code each one carries, which date and filter controls appear, their
' captions, the Table.Column each one filters and the query that fills each filter combo. The form
' is shown, activated and raised only after the Select Case ends, so it opens with the finished
' settings. Nothing is returned, and all state stays on that shared form between clicks.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinToolbars
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only e.Tool.Key is read from the arguments, and sender is ignored. The method returns
    ''' nothing: its whole effect is the state written to the filter form and the form being shown.
    ''' </summary>
    Public Sub mnuProjectReports(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' SQLTemp is only scratch space. Each query string is written to it and passed to an rsSQL
        ' property on the next line, so a value left from an earlier combo never reaches a later
        ' one.
        Dim SQLTemp As String
        ' rptfrm is only a local alias. Every property set below goes to the shared form it points
        ' at, and that form outlives this method.
        Dim rptfrm As frmRptFilter
        ' DefInstance hands back one shared filter form. fp_SaveFilters below clears its report
        ' settings before the Select Case, so a property a Case leaves unassigned starts empty. In
        ' mnuProject1, for example, strBillable is never assigned. Each new Case must therefore
        ' set every flag, caption, field and query its report relies on.
        rptfrm = frmRptFilter.DefInstance
        rptfrm.fp_SaveFilters()

        ' fp_AssignParent is called here with the form before any setting is written, and again
        ' after the Select Case. Both calls come before Show.
        fp_AssignParent(frmRptFilter.DefInstance)

        ' Both "mnuProject" and "mnuproject" spellings occur among these keys, so a new Case must
        ' copy the key exactly as the toolbar tool defines it. A key with no matching Case runs no
        ' branch, and the form opens with its report settings cleared.
        Select Case e.Tool.Key
            Case "mnuBudgetforPhased"
                ' gs_ReportDir is joined directly to a relative path with no separator added, so
                ' it must already end with one. A directory ending in "\Reports\" gives
                ' "...\Reports\Budget\Budget Comparison (By Phase).rpt". Each Case sets this path
                ' first.
                rptfrm.fs_ReportName = gs_ReportDir & "Budget\Budget Comparison (By Phase).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                ' Each check box comes as a visibility flag paired with a short code string. Here
                ' all four codes are "TX" while all four boxes stay hidden, so the codes are set
                ' regardless of visibility.
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = False
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = False
                rptfrm.strApproved = "TX"
                rptfrm.blnOTVisible = False
                rptfrm.strOT = "TX"
                rptfrm.dateVisible1 = False
                ' dateVisible2 is False in every Case, so this method only ever shows the first
                ' date control.
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                ' Enabled filtering on Project ID, related to SCR# 23935
                rptfrm.filterVisible2 = False
                rptfrm.filterVisible3 = False

                ' No date control is shown for this report, yet dateCaption1 and dateField1 are
                ' still assigned.
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeExpense.TEDate"
                ' The caption is "All " plus the first custom project label plus "s", so a label
                ' of Job makes the combo show "All Jobs". The client and employee captions are
                ' built the same way.
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterCaption2 = "All Items"
                ' Every filterField names a Table.Column, and its comboField repeats just the
                ' column name. Throughout the method each pair shares that column, here ProjectID,
                ' and a new filter should keep that pairing.
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                ' fp_SetEmpCtrSQL("Project") supplies the project combo's query in every Case that
                ' shows filter 1. Client and employee combos get literal SQL text instead.
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp

            ' Billing schedule: the date range runs on Project.ProjectStartDate, and all three
            ' combos appear (project, client, manager). No check box is shown and none of the four
            ' codes is assigned.
            Case "mnuProject1"
                rptfrm.fs_ReportName = gs_ReportDir & "Billing\Billing Schedule.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                ' The caption reads "All Start Dates" because dateField1 below is the project
                ' start date, not a time or expense entry date.
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp

                ' Filter 2 is the client list. Its caption uses the client custom label, and it
                ' filters Project.ClientID.
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                ' The query selects ClientID first, the column named in comboField2, followed by
                ' company and name columns. The same text recurs in each Case that has a client
                ' combo.
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp

                rptfrm.filterVisible3 = True
                ' Under the caption "All Managers", this filter works on Project.EmployeeID, the
                ' project's employee column, while the list itself holds every row of the Employee
                ' table.
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                ' EmployeeID comes first in the select list, matching comboField3, followed by
                ' first and last name. ORDER BY EmployeeID keeps the list in ID order.
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp

            ' Budget comparison: only the project combo is shown and there is no date control.
            ' Codes are set for billable and billed only, so the approved and overtime codes stay
            ' unassigned.
            Case "mnuProject2"
                rptfrm.fs_ReportName = gs_ReportDir & "Budget\budget_comparison.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = False
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = False
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = False
                rptfrm.filterVisible3 = False

            ' Overbudget projects is one of the three Cases that show the Clients box, along with
            ' mnuproject17 and mnuproject21. It also shows the billable and billed boxes with code
            ' "TX", a start-date range and all three combos.
            Case "mnuProject3"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Overbudget Projects.rpt"
                rptfrm.blnClientsVisible = True
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Budget details: every date and filter control is hidden, and no caption, field or
            ' query is assigned for any of them in this Case.
            Case "mnuProject4"
                rptfrm.fs_ReportName = gs_ReportDir & "Budget\Budget Details.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = False
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = False
                rptfrm.filterVisible2 = False
                rptfrm.filterVisible3 = False
                ' This runs after the True assignment above, so the Projects box ends up hidden
                ' for this report.
                rptfrm.blnProjectsVisible = False
            ' Project management (active): the Projects box is hidden, but the project combo is
            ' still shown, along with the client and manager combos. The billable and billed boxes
            ' show with "TX".
            Case "mnuProject5"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Management(active).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = False
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp

                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Project account details: all four boxes show with "TX", the date range is on
            ' TimeExpense.TEDate, and the project, client and manager combos appear.
            Case "mnuProject15"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Account Details.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TX"
                rptfrm.blnOTVisible = True
                rptfrm.strOT = "TX"
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeExpense.TEDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp

                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Account transaction: the date and both filters point at TransactionTable columns,
            ' while the combos are filled by the same project and client queries used elsewhere.
            ' No check box and no third filter is shown.
            Case "mnuProject12"
                rptfrm.fs_ReportName = gs_ReportDir & "Billing\Account Transaction.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = False
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                ' Here the date range applies to TransactionTable.InvoiceDate rather than a
                ' project or entry date.
                rptfrm.dateField1 = "TransactionTable.InvoiceDate"
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                ' The report field is on TransactionTable, yet the combo column is still
                ' ProjectID, so filterField1 and comboField1 keep their shared column name.
                rptfrm.filterField1 = "TransactionTable.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "TransactionTable.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = False
            ' Project list: apart from the report path, these settings equal those of mnuProject1.
            Case "mnuProject6"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project List.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Project master file (detail): again the same settings as mnuProject1, with only the
            ' report path changed.
            Case "mnuProject7"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Master File(detail).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Time records by employee and activity: the Projects box is hidden, filter 2 lists
            ' employees rather than clients, and filter 3 is hidden.
            Case "mnuProject8"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Time Records(by emp-activity).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = False
                rptfrm.blnBillableVisible = True
                ' The codes here are "TE". Every Case that assigns "TE" also takes its date from
                ' TimeEntry.TEDate, whereas the "TX" Cases that show a date use TimeExpense or
                ' Project columns.
                rptfrm.strBillable = "TE"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TE"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TE"
                rptfrm.blnOTVisible = True
                rptfrm.strOT = "TE"
                rptfrm.dateVisible1 = True
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterVisible2 = True
                rptfrm.filterVisible3 = False
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeEntry.TEDate"
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterField1 = "TimeEntry.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                ' Filter 2 here is on TimeEntry.EmployeeID with the employee list, so that query
                ' goes into rsSQL2 rather than the rsSQL3 slot other Cases use for employees.
                rptfrm.filterField2 = "TimeEntry.EmployeeID"
                rptfrm.comboField2 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL2 = SQLTemp
            ' Two keys share this Case, and the If separates them. The two branches assign
            ' identical settings except fs_ReportName, so a change meant for both reports has to
            ' be made in both branches.
            Case "mnuProject9", "mnuProject16"
                ' The Case admits exactly two keys, so a False result here can only mean
                ' mnuProject16.
                If e.Tool.Key = "mnuProject9" Then
                    rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Time & Expense.rpt"
                    rptfrm.blnClientsVisible = False
                    rptfrm.blnProjectsVisible = True
                    rptfrm.blnBillableVisible = True
                    rptfrm.strBillable = "TX"
                    rptfrm.blnBilledVisible = True
                    rptfrm.strBilled = "TX"
                    rptfrm.blnApprovedVisible = True
                    rptfrm.strApproved = "TX"
                    rptfrm.blnOTVisible = True
                    rptfrm.strOT = "TX"
                    rptfrm.dateVisible1 = True
                    rptfrm.dateCaption1 = "All Dates"
                    rptfrm.dateField1 = "TimeExpense.TEDate"
                    rptfrm.dateVisible2 = False
                    rptfrm.filterVisible1 = True
                    rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    rptfrm.filterField1 = "Project.ProjectID"
                    rptfrm.comboField1 = "ProjectID"

                    SQLTemp = fp_SetEmpCtrSQL("Project")
                    rptfrm.rsSQL1 = SQLTemp
                    rptfrm.filterVisible2 = True
                    rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    rptfrm.filterField2 = "Project.ClientID"
                    rptfrm.comboField2 = "ClientID"
                    SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    rptfrm.rsSQL2 = SQLTemp
                    rptfrm.filterVisible3 = True
                    ' Filter 3 here lists employees under the custom employee label and filters
                    ' TimeExpense.EmployeeID. It is not the manager filter on Project.EmployeeID
                    ' used by the project-list Cases.
                    rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                    rptfrm.filterField3 = "TimeExpense.EmployeeID"

                    rptfrm.comboField3 = "EmployeeID"
                    SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    rptfrm.rsSQL3 = SQLTemp
                Else
                    ' This is the memo variant of the same report. Every assignment after this
                    ' line matches the branch above.
                    rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Time & Expense(with memo).rpt"
                    rptfrm.blnClientsVisible = False
                    rptfrm.blnProjectsVisible = True
                    rptfrm.blnBillableVisible = True
                    rptfrm.strBillable = "TX"
                    rptfrm.blnBilledVisible = True
                    rptfrm.strBilled = "TX"
                    rptfrm.blnApprovedVisible = True
                    rptfrm.strApproved = "TX"
                    rptfrm.blnOTVisible = True
                    rptfrm.strOT = "TX"
                    rptfrm.dateVisible1 = True
                    rptfrm.dateCaption1 = "All Dates"
                    rptfrm.dateField1 = "TimeExpense.TEDate"
                    rptfrm.dateVisible2 = False
                    rptfrm.filterVisible1 = True
                    rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    rptfrm.filterField1 = "Project.ProjectID"
                    rptfrm.comboField1 = "ProjectID"
                    SQLTemp = fp_SetEmpCtrSQL("Project")
                    rptfrm.rsSQL1 = SQLTemp
                    rptfrm.filterVisible2 = True
                    rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    rptfrm.filterField2 = "Project.ClientID"
                    rptfrm.comboField2 = "ClientID"
                    SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    rptfrm.rsSQL2 = SQLTemp
                    rptfrm.filterVisible3 = True
                    rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                    rptfrm.filterField3 = "TimeExpense.EmployeeID"

                    rptfrm.comboField3 = "EmployeeID"
                    SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    rptfrm.rsSQL3 = SQLTemp
                End If
            ' Project time records: the same controls and fields as mnuProject8, except that the
            ' Projects box is shown.
            Case "mnuProject10"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Time Records.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TE"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TE"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TE"
                rptfrm.blnOTVisible = True
                rptfrm.strOT = "TE"
                rptfrm.dateVisible1 = True
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterVisible2 = True
                rptfrm.filterVisible3 = False
                rptfrm.dateCaption1 = "All Dates"
                ' TimeEntry.TEDate here goes with the "TE" codes assigned above.
                rptfrm.dateField1 = "TimeEntry.TEDate"
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "TimeEntry.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterCaption2 = Replace(rptfrm.filterCaption2, "Employee", gs_Employee_CusLabels(0))
                rptfrm.filterField2 = "TimeEntry.EmployeeID"
                rptfrm.comboField2 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL2 = SQLTemp
            ' Control hours comparison: the same TimeEntry date and the same project and employee
            ' filters as mnuProject10, but every box is hidden and no code is assigned.
            Case "mnuProject13"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Control Hours Comparison.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterVisible2 = True
                rptfrm.filterVisible3 = False
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeEntry.TEDate"
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "TimeEntry.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterCaption2 = Replace(rptfrm.filterCaption2, "Employee", gs_Employee_CusLabels(0))
                rptfrm.filterField2 = "TimeEntry.EmployeeID"
                rptfrm.comboField2 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL2 = SQLTemp
            ' Project expense: the three shown boxes take code "EL". The date and filter 3 move to
            ' ExpenseLog columns, while filters 1 and 2 stay on Project.
            Case "mnuProject11"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Expense.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "EL"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "EL"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "EL"
                ' Overtime is hidden and strOT is not assigned for this expense report, so strOT
                ' stays empty, as fp_SaveFilters left it.
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Dates"
                ' The date range runs on ExpenseLog.ELDate, which goes with the "EL" codes above.
                rptfrm.dateField1 = "ExpenseLog.ELDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                ' The employee filter here is on ExpenseLog.EmployeeID, the expense row's own
                ' employee column.
                rptfrm.filterField3 = "ExpenseLog.EmployeeID"

                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Budget comparison summary: apart from the report path, the settings match
            ' mnuProject2.
            Case "mnuProject14"
                rptfrm.fs_ReportName = gs_ReportDir & "Budget\Budget Comparison Summary.rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = False
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = False
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                ' Enabled filtering on Project ID, related to SCR# 23935
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = False
                rptfrm.filterVisible3 = False
            ' Project due date: the settings follow mnuProject3, minus its billable and billed
            ' boxes, which stay hidden here with no code assigned.
            Case "mnuproject17"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Due Date.rpt"
                rptfrm.blnClientsVisible = True
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Start Dates"
                rptfrm.dateField1 = "Project.ProjectStartDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All Managers"
                rptfrm.filterField3 = "Project.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            Case "mnuproject18"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Time Records by Activity Code.rpt"
                ' fp_ResetCheckBoxes is called only in this Case, and it runs before chkOT is set,
                ' so the overtime box ends up checked whatever this call does to the boxes.
                rptfrm.fp_ResetCheckBoxes()
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TE"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TE"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TE"
                rptfrm.blnOTVisible = True
                rptfrm.strOT = "TE"
                ' This is the only Case that sets a control's value directly rather than a setting
                ' property. It presets the overtime box as checked.
                rptfrm.chkOT.Checked = True
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeEntry.TEDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                ' Filter 1 stays on Project.ProjectID, while the date and filter 3 use TimeEntry
                ' columns, so this report mixes both tables in its filters.
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterField3 = "TimeEntry.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Time & expense summarized by project: the report comes from the TimeExpense folder,
            ' but the settings equal those of mnuProject9.
            Case "mnuproject19"
                rptfrm.fs_ReportName = gs_ReportDir & "TimeExpense\Time & Expense Summarized By Project(dd).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TX"
                rptfrm.blnOTVisible = True
                rptfrm.strOT = "TX"
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeExpense.TEDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"

                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterField3 = "TimeExpense.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Project profitability (summary): the same controls and fields as mnuproject19,
            ' except that the overtime box is hidden and strOT is not assigned.
            Case "mnuproject20"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Project Profitability(Summary).rpt"
                rptfrm.blnClientsVisible = False
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = True
                rptfrm.strBillable = "TX"
                rptfrm.blnBilledVisible = True
                rptfrm.strBilled = "TX"
                rptfrm.blnApprovedVisible = True
                rptfrm.strApproved = "TX"
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = True
                rptfrm.dateCaption1 = "All Dates"
                rptfrm.dateField1 = "TimeExpense.TEDate"
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterCaption1 = Replace(rptfrm.filterCaption1, "Project", gs_Project_CusLabels(0))
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterCaption2 = Replace(frmRptFilter.DefInstance.filterCaption2, "Client", gs_Client_CusLabels(0))
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                rptfrm.filterVisible3 = True
                rptfrm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                rptfrm.filterField3 = "TimeExpense.EmployeeID"
                rptfrm.comboField3 = "EmployeeID"
                SQLTemp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                rptfrm.rsSQL3 = SQLTemp
            ' Contract analysis: the Clients box shows, no date control appears, and only the
            ' project and client combos are offered.
            Case "mnuproject21"
                rptfrm.fs_ReportName = gs_ReportDir & "Project\Contract Analysis.rpt"
                rptfrm.blnClientsVisible = True
                rptfrm.blnProjectsVisible = True
                rptfrm.blnBillableVisible = False
                rptfrm.blnBilledVisible = False
                rptfrm.blnApprovedVisible = False
                rptfrm.blnOTVisible = False
                rptfrm.dateVisible1 = False
                rptfrm.dateVisible2 = False
                rptfrm.filterVisible1 = True
                rptfrm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                rptfrm.filterCaption1 = Replace(rptfrm.filterCaption1, "Project", gs_Project_CusLabels(0))
                rptfrm.filterField1 = "Project.ProjectID"
                rptfrm.comboField1 = "ProjectID"
                SQLTemp = fp_SetEmpCtrSQL("Project")
                rptfrm.rsSQL1 = SQLTemp
                rptfrm.filterVisible2 = True
                rptfrm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                rptfrm.filterCaption2 = Replace(frmRptFilter.DefInstance.filterCaption2, "Client", gs_Client_CusLabels(0))
                rptfrm.filterField2 = "Project.ClientID"
                rptfrm.comboField2 = "ClientID"
                SQLTemp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                rptfrm.rsSQL2 = SQLTemp
                ' Filter 3 is hidden, and its caption, field and query are not assigned in this
                ' Case.
                rptfrm.filterVisible3 = False
        End Select
        ' SCR# 47347
        fp_AssignParent(My.Forms.frmRptFilter)


        ' Show opens the form modeless, so this method carries on at once and returns while the
        ' form stays open for the user.
        rptfrm.Show()

        ' Related to modeless and other form showing issues
        rptfrm.fp_formActivate()

        ' BringToFront comes last, after fp_formActivate, so the form ends up at the front of the
        ' window order.
        rptfrm.BringToFront()
        ' Only this local reference is cleared. The shown form stays open and is the one the next
        ' click gets back through DefInstance.
        rptfrm = Nothing

    End Sub
End Class
