' Configures the shared report filter form for whichever client-related report was chosen on the
' toolbar, then displays it. The handler first calls fp_SaveFilters on the form and assigns its
' parent, then uses the clicked tool's key to pick one of sixteen report setups. Each setup writes
' several settings onto the form object: the .rpt file path, which checkbox groups are visible and
' their codes, the date field and its caption, and up to three dropdown filters. Each dropdown
' filter gets a caption, a qualified field, a combo column and a row-source query. After the
' Select, the parent is assigned again and the form is shown, activated and brought to front, so
' every setting is in place before the form appears.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs on a toolbar tool click and reads only e.Tool.Key; sender is ignored. Its whole effect
    ''' is the state it writes into the filter form and the form it opens, with no return value.
    ''' </summary>
    Public Sub mnuClientReports(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Holds each dropdown's row-source query just long enough to copy it into an rsSQLn
        ' property. It is overwritten several times within a branch; in mnuclient3 it holds the
        ' client query, then the employee query, then the fp_SetEmpCtrSQL("Expense") result.
        Dim SQL4 As String

        ' Every later assignment goes to the form reached through DefInstance, and this local is
        ' only a handle to it.
        Dim objRptFilter As frmRptFilter = frmRptFilter.DefInstance

        ' Runs before any branch overwrites a property, so whatever fp_SaveFilters records comes
        ' from the form's earlier state, not from this report's settings.
        objRptFilter.fp_SaveFilters()

        ' This is the first of two parent assignments. It uses the DefInstance form and happens
        ' before the report-specific settings are written.
        fp_AssignParent(frmRptFilter.DefInstance)

        ' Keys are matched exactly as written: the first two use "mnuClient" and all the others
        ' use "mnuclient". There is no Case Else, so a key that matches nothing changes no
        ' setting, and the form opens with whatever values it already carries.
        Select Case e.Tool.Key
            ' Client list: only the clients group is shown, with one date range on
            ' Client.ClientSince and one client dropdown. Filters 2 and 3 are hidden explicitly,
            ' so dropdowns left over from a previous report do not appear.
            Case "mnuClient1"
                ' gs_ReportDir is joined with no separator, so the path is only correct if it ends
                ' in a backslash. For example, "Reports\" gives "Reports\Client\Client List.rpt".
                objRptFilter.fs_ReportName = gs_ReportDir & "Client\Client List.rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = False
                ' Groups hidden in a branch never have their str codes assigned, so those codes
                ' keep whatever value the form already held.
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Client.ClientSince"
                ' The date caption is fixed text, while the field it filters (dateField1) is a
                ' qualified Table.Column name that differs from report to report.
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                ' The caption is the first client custom label with "All " before it and "s" after
                ' it. A label of "Client" gives "All Clients".
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                ' filterField1 is the qualified column, while comboField1 is the bare name of that
                ' same column. In the literal query below, ClientID is also the first selected
                ' column.
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                ' The query is copied into rsSQL1 right after it is built. This rsSQLn slot pairs
                ' with filterField1 and comboField1 by its number.
                objRptFilter.rsSQL1 = SQL4
            ' The filter setup here matches mnuClient1 line for line; only the .rpt path differs.
            Case "mnuClient2"
                objRptFilter.fs_ReportName = gs_ReportDir & "Client\Client List(detail).rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = False
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Client.ClientSince"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
            ' Expenses by client summary uses all three dropdowns (client, employee, expense
            ' item). The billable, billed and approved groups are shown with the code "EL", and OT
            ' stays hidden.
            Case "mnuclient3"
                objRptFilter.fs_ReportName = gs_ReportDir & "TimeExpense\Expenses By Client(Summary).rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = True
                ' Each visible group's code is set right after its visibility flag. In this branch
                ' all three shown groups receive the same code.
                objRptFilter.strBillable = "EL"
                objRptFilter.blnBilledVisible = True
                objRptFilter.strBilled = "EL"
                objRptFilter.blnApprovedVisible = True
                objRptFilter.strApproved = "EL"
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Expenselog.ELDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
                ' Filter 2 is switched on before its caption, field and query are set. All of
                ' these are written before Show, so their order within the branch makes no
                ' difference to the displayed form.
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                objRptFilter.filterField2 = "Expenselog.EmployeeID"
                objRptFilter.comboField2 = "EmployeeID"
                SQL4 = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = True
                ' Unlike the other captions, this one adds " Items" instead of a plain "s". A
                ' label of "Expense" gives "All Expense Items".
                objRptFilter.filterCaption3 = "All " & gs_ExpenseCode_CusLabels(0) & " Items"
                objRptFilter.filterField3 = "Expenselog.ExpID"
                objRptFilter.comboField3 = "ExpID"
                ' The expense list comes from fp_SetEmpCtrSQL("Expense") rather than a literal
                ' query. The columns of this dropdown therefore depend on that function, and
                ' comboField3 names ExpID as the column to use.
                SQL4 = fp_SetEmpCtrSQL("Expense")
                objRptFilter.rsSQL3 = SQL4
            ' Expenses by item hides both the clients and projects groups. Its dropdowns are
            ' employee, project and expense item, so no client dropdown is offered.
            Case "mnuclient4"
                objRptFilter.fs_ReportName = gs_ReportDir & "TimeExpense\Expenses By Item.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = False
                objRptFilter.blnBillableVisible = True
                objRptFilter.strBillable = "EL"
                objRptFilter.blnBilledVisible = True
                objRptFilter.strBilled = "EL"
                objRptFilter.blnApprovedVisible = True
                objRptFilter.strApproved = "EL"
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateField1 = "ExpenseLog.ELDate"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Expenselog.EmployeeID"
                objRptFilter.comboField1 = "EmployeeID"
                SQL4 = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField2 = "Expenselog.ProjectID"
                objRptFilter.comboField2 = "ProjectID"
                ' The project list is always built by fp_SetEmpCtrSQL("Project"); every branch
                ' with a project dropdown uses this call instead of a literal query.
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = True
                objRptFilter.filterCaption3 = "All " & gs_ExpenseCode_CusLabels(0) & " Items"
                objRptFilter.filterField3 = "Expenselog.ExpID"
                objRptFilter.comboField3 = "ExpID"
                SQL4 = fp_SetEmpCtrSQL("Expense")
                objRptFilter.rsSQL3 = SQL4
            ' Invoice register by client: there is one client dropdown, and the date range is on
            ' TransactionTable.InvoiceDate. The projects group is visible, but there is no project
            ' dropdown.
            Case "mnuclient5"
                objRptFilter.fs_ReportName = gs_ReportDir & "Billing\Invoice Register by Client.rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "TransactionTable.InvoiceDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
            ' The filter setup matches mnuclient5; only the .rpt path differs.
            Case "mnuclient6"
                objRptFilter.fs_ReportName = gs_ReportDir & "Billing\Monthly Billing Summary.rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "TransactionTable.InvoiceDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
            ' Project time and expense shows all four groups, including OT, each with the code
            ' "TX", and the date range is on TimeExpense.TEDate. The dropdowns are project, client
            ' and employee, and the client dropdown filters through Project.ClientID rather than a
            ' client table column.
            Case "mnuclient7"
                objRptFilter.fs_ReportName = gs_ReportDir & "Project\Project Time & Expense (By Client).rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = True
                objRptFilter.strBillable = "TX"
                objRptFilter.blnBilledVisible = True
                objRptFilter.strBilled = "TX"
                objRptFilter.blnApprovedVisible = True
                objRptFilter.strApproved = "TX"
                objRptFilter.blnOTVisible = True
                objRptFilter.strOT = "TX"
                objRptFilter.dateVisible1 = True
                objRptFilter.dateCaption1 = "All Dates"
                ' Here the date field is assigned after its caption, unlike the client branches.
                ' The values are the same either way, because nothing reads them until the form is
                ' shown.
                objRptFilter.dateField1 = "TimeExpense.TEDate"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Project.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "Project.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = True
                objRptFilter.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                objRptFilter.filterField3 = "TimeExpense.EmployeeID"
                objRptFilter.comboField3 = "EmployeeID"
                SQL4 = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                objRptFilter.rsSQL3 = SQL4
            ' Retainer history puts its date range on Payment.PayDate. Its project and client
            ' dropdowns filter on TransactionTable columns, and the third dropdown is hidden.
            Case "mnuclient8"
                objRptFilter.fs_ReportName = gs_ReportDir & "Payment\Retainer_History.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Payment.PayDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                ' The project filter points at TransactionTable.ProjectID here but at
                ' Project.ProjectID in the time-and-expense branches, because each filterField
                ' names a column in the tables that particular report uses.
                objRptFilter.filterField1 = "TransactionTable.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "TransactionTable.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = False
            ' The filter setup matches mnuclient7 exactly, with the same groups, codes, date field
            ' and three dropdowns; only the .rpt path differs.
            Case "mnuclient9"
                objRptFilter.fs_ReportName = gs_ReportDir & "TimeExpense\Time & Expense Summarized By Client(dd).rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = True
                objRptFilter.strBillable = "TX"
                objRptFilter.blnBilledVisible = True
                objRptFilter.strBilled = "TX"
                objRptFilter.blnApprovedVisible = True
                objRptFilter.strApproved = "TX"
                objRptFilter.blnOTVisible = True
                objRptFilter.strOT = "TX"
                objRptFilter.dateVisible1 = True
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateField1 = "TimeExpense.TEDate"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Project.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "Project.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = True
                objRptFilter.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                objRptFilter.filterField3 = "TimeExpense.EmployeeID"
                objRptFilter.comboField3 = "EmployeeID"
                SQL4 = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                objRptFilter.rsSQL3 = SQL4
            ' Work in progress (detail) is like mnuclient7, but the billed group is hidden.
            ' strBilled is not assigned, so it keeps its previous value, while billable, approved
            ' and OT still get "TX".
            Case "mnuclient10"
                objRptFilter.fs_ReportName = gs_ReportDir & "Billing\Work in Progress(Detail) By Client.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = True
                objRptFilter.strBillable = "TX"
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = True
                objRptFilter.strApproved = "TX"
                objRptFilter.blnOTVisible = True
                objRptFilter.strOT = "TX"
                objRptFilter.dateVisible1 = True
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateField1 = "TimeExpense.TEDate"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Project.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "Project.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = True
                objRptFilter.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                objRptFilter.filterField3 = "TimeExpense.EmployeeID"
                objRptFilter.comboField3 = "EmployeeID"
                SQL4 = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                objRptFilter.rsSQL3 = SQL4
            ' Client transaction details has the same shape as mnuclient8 (project and client
            ' dropdowns on TransactionTable, no third dropdown). The only difference is that its
            ' date range is on TransactionTable.InvoiceDate.
            Case "mnuclient11"
                objRptFilter.fs_ReportName = gs_ReportDir & "Client\Client Transaction Details.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "TransactionTable.InvoiceDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "TransactionTable.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "TransactionTable.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = False
            ' Client payments uses the same single client dropdown layout as mnuclient5, also
            ' dated by TransactionTable.InvoiceDate.
            Case "mnuclient12"
                objRptFilter.fs_ReportName = gs_ReportDir & "Client\Client Payments.rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "TransactionTable.InvoiceDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
            ' Work in hand is the only branch with no date filter. Since dateVisible1 is False,
            ' dateField1 and dateCaption1 are not assigned and keep whatever values the form
            ' already held.
            Case "mnuclient13"
                objRptFilter.fs_ReportName = gs_ReportDir & "Billing\Work In Hand By Client(dd).rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = False
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Project.ClientID"
                objRptFilter.comboField1 = "ClientID"
                ' This client query lists ClientLName before ClientFName and leaves out
                ' ClientCompany, unlike the other client queries. ClientID is still the first
                ' column, matching comboField1.
                SQL4 = "SELECT ClientID, ClientLName, ClientFName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
            ' The cash receipt journal is set up the same way as mnuclient8: dated by
            ' Payment.PayDate, with project and client dropdowns on TransactionTable columns.
            Case "mnuclient14"
                objRptFilter.fs_ReportName = gs_ReportDir & "Payment\Cash Receipt Journal by Client.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Payment.PayDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "TransactionTable.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "TransactionTable.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = False
            ' Billing analysis repeats the mnuclient11 setup, with the date range on
            ' TransactionTable.InvoiceDate and project and client dropdowns.
            Case "mnuclient15"
                objRptFilter.fs_ReportName = gs_ReportDir & "Billing\Billing Analysis by Client.rpt"
                objRptFilter.blnClientsVisible = False
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "TransactionTable.InvoiceDate"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                objRptFilter.filterField1 = "TransactionTable.ProjectID"
                objRptFilter.comboField1 = "ProjectID"
                SQL4 = fp_SetEmpCtrSQL("Project")
                objRptFilter.rsSQL1 = SQL4
                objRptFilter.filterVisible2 = True
                objRptFilter.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField2 = "TransactionTable.ClientID"
                objRptFilter.comboField2 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                objRptFilter.rsSQL2 = SQL4
                objRptFilter.filterVisible3 = False
            ' Billed/paid/owed uses the mnuClient1 filters (ClientSince date, one client dropdown)
            ' and also makes the projects group visible.
            Case "mnuclient16"
                objRptFilter.fs_ReportName = gs_ReportDir & "Client\ClientBilledPaidOwed.rpt"
                objRptFilter.blnClientsVisible = True
                objRptFilter.blnProjectsVisible = True
                objRptFilter.blnBillableVisible = False
                objRptFilter.blnBilledVisible = False
                objRptFilter.blnApprovedVisible = False
                objRptFilter.blnOTVisible = False
                objRptFilter.dateVisible1 = True
                objRptFilter.dateField1 = "Client.ClientSince"
                objRptFilter.dateCaption1 = "All Dates"
                objRptFilter.dateVisible2 = False
                objRptFilter.filterVisible1 = True
                objRptFilter.filterVisible2 = False
                objRptFilter.filterVisible3 = False
                objRptFilter.filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                objRptFilter.filterField1 = "Client.ClientID"
                objRptFilter.comboField1 = "ClientID"
                SQL4 = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                objRptFilter.rsSQL1 = SQL4
        End Select

        ' This second parent assignment goes through My.Forms.frmRptFilter. It runs after every
        ' branch setting is written and just before the form is displayed.
        fp_AssignParent(My.Forms.frmRptFilter)
        ' Show opens the form modelessly, so this handler carries on and returns while the filter
        ' form stays open for the user.
        objRptFilter.Show()
        ' fp_formActivate is called after Show, so it runs against a displayed form that already
        ' holds this report's settings.
        objRptFilter.fp_formActivate()
        ' Raises the form above other windows in the z-order. This matters when the form was
        ' already open behind other windows from an earlier report.
        objRptFilter.BringToFront()
        ' This only drops the local reference. A form that has been shown is not closed by
        ' clearing a variable that points to it.
        objRptFilter = Nothing

    End Sub
End Class
