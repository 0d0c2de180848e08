' Configures and opens the shared report-filter dialog for the billing, payment, accounting and
' work-in-progress report menu items. One toolbar click handler reads the clicked tool's key and
' picks a report file under gs_ReportDir. It then sets up to two date pickers, three filter combos
' and the billable, billed, approved and overtime check boxes on the default frmRptFilter
' instance. Each filter combo is defined by a visibility flag, a caption, a report field, a key
' column and a row-source query. Project queries come from fp_SetEmpCtrSQL, and payment-method
' queries are built differently for each database provider. Once a branch has written its
' settings, the dialog is shown, activated and brought to the front.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Infragistics.Win.UltraWinGrid
Imports System.io

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a toolbar click. Only e.Tool.Key selects the branch, so a new report menu item needs
    ''' a matching Case here. A key with no Case still shows the dialog. Nothing in this method
    ''' resets the form's properties, so in that case the dialog keeps whatever settings the shared
    ''' instance already holds.
    ''' </summary>
    Public Sub mnuBillingReports(ByVal sender As Object,
                                 ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Scratch buffer for each combo row-source query. It is overwritten before every
        ' assignment to rsSQL1, rsSQL2 or rsSQL3, so no assignment picks up text left by an
        ' earlier one.
        Dim SQL As String
        ' Local handle on the shared default instance. Every property written through it lands on
        ' the same form object that the calls at the end of this method, and later menu clicks,
        ' work with.
        Dim frm As frmRptFilter

        'Set instance of the form
        frm = frmRptFilter.DefInstance
        ' fp_SaveFilters runs before any property is rewritten below. It therefore sees the
        ' settings left by the previous report, not the ones this click is about to assign.
        frm.fp_SaveFilters()
        ' The parent is assigned from frmRptFilter.DefInstance itself, the same object held in
        ' frm, before any branch-specific setup starts.
        fp_AssignParent(frmRptFilter.DefInstance)

        'Depending on what menu sets the defaults
        Select Case e.Tool.Key
            ' Two menu keys share one setup and differ only in the report file chosen just below.
            ' A change to the filters in this branch affects both payment reports together.
            Case "mnuClientPaymentDetails", "mnuPaymentDetailsbyDate"
                If e.Tool.Key = "mnuPaymentDetailsbyDate" Then
                    ' Report paths are built by plain concatenation, so gs_ReportDir must end with
                    ' a path separator. For example, C:\Reports\ gives C:\Reports\Payment\Payment
                    ' Details by Date.rpt, while C:\Reports would run the folder names together.
                    frm.fs_ReportName = gs_ReportDir & "Payment\Payment Details by Date.rpt"
                Else
                    frm.fs_ReportName = gs_ReportDir & "Payment\Client Payment Details.rpt"
                End If
                ' The check-box visibility flags are written in each branch because the shared
                ' instance otherwise keeps the last report's values. Here only the project check
                ' box is shown.
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                ' Only the first date picker is shown, and it is tied to Payment.PayDate. The
                ' second picker is hidden, and its field and caption are not assigned in this
                ' branch.
                frm.dateVisible1 = True
                frm.dateField1 = "Payment.PayDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                ' Captions take the custom singular label and append s. For example, if
                ' gs_Project_CusLabels(0) held Job, the caption would read All Jobs.
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                ' Each filter slot is set up as a group: visibility, caption, the report field to
                ' filter (here TransactionTable.ProjectID), the key column in the combo rows
                ' (ProjectID) and the query that fills the combo. The key column name must match a
                ' column the query returns.
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                ' The project list query comes from fp_SetEmpCtrSQL("Project"), and its returned
                ' string is stored unchanged in rsSQL1.
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                ' Client combo rows carry ClientID, the column named in comboField2, plus company
                ' and person name columns, ordered by ID.
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All Payment Types"
                ' The third filter lists payment methods. The report filters on Payment.PayMethod,
                ' and the combo's key column is the raw PayMethod code rather than its label.
                frm.filterField3 = "Payment.PayMethod"
                frm.comboField3 = "PayMethod"
                ' Access (JET) SQL has no CASE expression, so that provider gets a SWITCH call and
                ' every other provider gets a standard CASE. Both lists map the same codes to
                ' labels, so a new code must be added to both.
                If gs_DataProvider = "JET" Then
                    ' SWITCH returns the value paired with the first true comparison, or Null when
                    ' none matches. Codes are compared as text, so '12' and '1' are distinct; for
                    ' example, a row with PayMethod '12' yields PayPal.
                    SQL = "Select DISTINCT SWITCH(PayMethod='1','" & gs_Company_CusLabels(21) & "',PayMethod='2','Cash',PayMethod='3','Credit ',PayMethod='4','Write-Off',PayMethod='5','Other',"
                    ' The computed label is aliased [Payment Method], and the raw code is returned
                    ' beside it as PayMethod, the column named in comboField3.
                    SQL += "PayMethod='6','Debit',PayMethod='7','Credit-Card',PayMethod='8','EFT',PayMethod='9','Money-Order',PayMethod='A','Used-Retainer',PayMethod='12','PayPal',PayMethod='13','E-" & gs_Company_CusLabels(21) & "',PayMethod='14','Wire Transfer',PayMethod='11','NSF') As " & " [Payment Method],PayMethod FROM Payment "
                Else
                    ' DISTINCT over label and code gives one combo row per code present in
                    ' Payment. For example, three payments coded '7' and one coded '2' produce two
                    ' rows: Credit-Card with 7, and Cash with 2.
                    SQL = "Select DISTINCT CASE PayMethod "
                    ' The custom label gs_Company_CusLabels(21) is spliced into the SQL text
                    ' between single quotes, so it becomes a string literal in the query. For a
                    ' label value X, code '1' reads X and code '13' reads E-X.
                    SQL += "WHEN '1' THEN '" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '2' THEN 'Cash' "
                    SQL += "WHEN '3' THEN 'Credit' "
                    SQL += "WHEN '4' THEN 'Write-Off' "
                    SQL += "WHEN '5' THEN 'Other' "
                    SQL += "WHEN '6' THEN 'Debit' "
                    SQL += "WHEN '7' THEN 'Credit-Card' "
                    SQL += "WHEN '8' THEN 'EFT' "
                    SQL += "WHEN '9' THEN 'Money-Order' "
                    SQL += "WHEN 'A' THEN 'Used-Retainer' "
                    SQL += "WHEN '11' THEN 'NSF' "
                    SQL += "WHEN '12' THEN 'PayPal' "
                    SQL += "WHEN '13' THEN 'E-" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '14' THEN 'Wire Transfer' "
                    ' With no ELSE, a PayMethod code outside the listed ones gives NULL for the
                    ' label, while its code still appears in the second column.
                    SQL += "END "
                    SQL += "As " & " [Payment Method],PayMethod FROM Payment"

                End If
                frm.rsSQL3 = SQL
                ' bCustomValues is set True only in the payment-method branches. Other branches do
                ' not assign it, so there it keeps whatever value the form already holds.
                frm.bCustomValues = True
                'This sets the Vendor Bill Status Report
            Case "mnuVBStatus", "mnuVBStatusSummary"
                ' The detail and summary vendor bill reports share this setup and differ only in
                ' the report file chosen here.
                If e.Tool.Key = "mnuVBStatus" Then
                    frm.fs_ReportName = gs_ReportDir & "Accounting\Vendor Bill Status(Detail).rpt"
                Else
                    frm.fs_ReportName = gs_ReportDir & "Accounting\Vendor Bill Status(Summary).rpt"
                End If
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                ' Both date pickers are shown: the first limits the report on VendorBill.BillDate,
                ' the second on VendorBill.BillDueDate.
                frm.dateVisible1 = True
                frm.dateField1 = "VendorBill.BillDate"
                frm.dateCaption1 = "All Bill Dates"
                frm.dateVisible2 = True
                frm.dateField2 = "VendorBill.BillDueDate"
                frm.dateCaption2 = "All Bill Due Dates"
                frm.filterVisible1 = False
                frm.filterVisible2 = False
                ' Only the third filter slot is used; the first two are hidden, so their fields
                ' and queries are left untouched.
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Vendor_CusLabels(0) & "s"
                frm.filterField3 = "VendorBill.VendorID"
                ' Vendors are Employee rows flagged IsSub = -1. Their EmployeeID key is matched
                ' against VendorBill.VendorID, so choosing a vendor filters bills by the employee
                ' ID shown in the combo.
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLName FROM Employee WHERE IsSub = -1 ORDER BY EmployeeID; "
                frm.rsSQL3 = SQL
                'This sets the Open Purchase Orders report
            Case "mnuOpenPO"
                ' Open purchase orders use the vendor list again, with no visible date range.
                frm.fs_ReportName = gs_ReportDir & "Accounting\Open Purchase Orders.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                ' The date picker is hidden, yet its field and caption are still assigned, so they
                ' are in place if the flag is later turned on.
                frm.dateVisible1 = False
                frm.dateField1 = "VendorBill.BillDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = False
                frm.filterVisible2 = False
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Vendor_CusLabels(0) & "s"
                ' This is the same vendor list query as the vendor-bill branch, but the filter
                ' applies to PurchaseOrder.VendorID.
                frm.filterField3 = "PurchaseOrder.VendorID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLName FROM Employee WHERE IsSub = -1 ORDER BY EmployeeID; "
                frm.rsSQL3 = SQL
                'This sets the Invoice Register Report
            Case "mnuInvoiceRegisterCost"
                ' Invoice register with cost: the client and project check boxes are shown, with
                ' an invoice date range and project and client filters. The third slot is hidden.
                frm.fs_ReportName = gs_ReportDir & "Billing\Invoice Register(with cost).rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the billing schedule report
            Case "mnuBS"
                ' The billing schedule limits by project start date rather than a transaction
                ' date, and all three of its filters read columns from the Project table itself.
                frm.fs_ReportName = gs_ReportDir & "Billing\Billing Schedule.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateCaption1 = "All Start Dates"
                frm.dateField1 = "Project.ProjectStartDate"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                ' The manager filter lists every employee, with no IsSub condition, and matches on
                ' Project.EmployeeID.
                frm.filterCaption3 = "All Managers"
                frm.filterField3 = "Project.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the Project Manager Billing Analysis report
            Case "mnuBilling1"
                ' Project manager analysis uses only the first filter slot, filled with all
                ' employees and matched to Project.EmployeeID. Its date range applies to
                ' TransactionTable.InvoiceDate.
                frm.fs_ReportName = gs_ReportDir & "Project\Project Manager Billing Analysis.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All Managers"
                frm.filterField1 = "Project.EmployeeID"
                frm.comboField1 = "EmployeeID"
                frm.filterVisible2 = False
                frm.filterVisible3 = False
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID; "
                frm.rsSQL1 = SQL
                'This sets the Employee Default Bill Rate Report
            Case "mnuBilling2"
                ' The default bill rate report has no date range and no check boxes. Its only
                ' filter is an employee list matched on Employee.EmployeeID.
                frm.fs_ReportName = gs_ReportDir & "Employee\Employee Default Bill Rate.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = False
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterVisible2 = False
                frm.filterVisible3 = False
                ' The employee caption uses the custom employee label with s appended, in the same
                ' way as the project and client captions.
                frm.filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField1 = "Employee.EmployeeID"
                frm.comboField1 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID; "
                frmRptFilter.DefInstance.rsSQL1 = SQL
                'This sets the write up, write down report
            Case "mnuBilling3"
                ' This write-up/write-down report limits on TransactionTable.TransactionDate. The
                ' project summary branch further down opens this same file but limits on
                ' InvoiceDate instead.
                frm.fs_ReportName = gs_ReportDir & "Billing\WriteUp-WriteDown.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.TransactionDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the invoice register report
            Case "mnuBilling4"
                ' Plain invoice register: same settings as the with-cost branch, apart from the
                ' report file.
                frm.fs_ReportName = gs_ReportDir & "Billing\invoice register.rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the Project time & expense posted report
            Case "mnuBilling5"
                ' Posted and unposted time and expense (this branch and the next) open the same
                ' report file. They differ in which check box is ticked and in whether the
                ' approved box is shown.
                frm.fs_ReportName = gs_ReportDir & "TimeExpense\Project Time & Expense.rpt"
                ' The check boxes are reset before any check box state is set, so the chkBilled
                ' tick below is applied after the reset.
                frm.fp_ResetCheckBoxes()
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = True
                ' strBillable, strBilled and strApproved receive TX in the time-and-expense
                ' branches, while the write-up-by-employee branches give strBillable TE.
                frm.strBillable = "TX"
                frm.blnBilledVisible = True
                frm.strBilled = "TX"
                frm.blnApprovedVisible = False
                frm.strApproved = "TX"
                frm.blnOTVisible = False
                ' Ticking chkBilled is what selects the posted variant of the shared report file.
                frm.chkBilled.Checked = True
                frm.dateVisible1 = True
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                ' No client filter here; only the project filter and the employee filter in slot
                ' three are shown.
                frm.filterVisible2 = False
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "TimeExpense.TEDate"
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TimeExpense.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField3 = "TimeExpense.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the Project time & expense unposted report
            Case "mnuBilling6"
                ' Same report file as the posted branch above.
                frm.fs_ReportName = gs_ReportDir & "TimeExpense\Project Time & Expense.rpt"
                frm.fp_ResetCheckBoxes()
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = True
                frm.strBillable = "TX"
                frm.blnBilledVisible = True
                frm.strBilled = "TX"
                ' Unlike the posted branch, the approved check box is shown here.
                frm.blnApprovedVisible = True
                frm.strApproved = "TX"
                frm.blnOTVisible = False
                ' Ticking chkUnBilled instead of chkBilled is what makes this branch the unposted
                ' variant.
                frm.chkUnBilled.Checked = True
                frm.dateVisible1 = True
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterVisible2 = False
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "TimeExpense.TEDate"
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TimeExpense.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField3 = "TimeExpense.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the Work In Progress (dd) Report
            Case "mnuBilling7"
                ' The two work-in-progress reports (dd and detail) have identical filter settings
                ' and differ only in report file. Both show the billable, approved and overtime
                ' check boxes, but not billed.
                frm.fs_ReportName = gs_ReportDir & "Billing\Work In Progress(dd).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = True
                frm.strBillable = "TX"
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = True
                frm.strApproved = "TX"
                frm.blnOTVisible = True
                frm.strOT = "TX"
                frm.dateVisible1 = True
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "TimeExpense.TEDate"
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                ' The project and client filters match on Project columns, while the date range
                ' applies to TimeExpense.TEDate.
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField3 = "TimeExpense.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the Work In Progress (Detail) report
            Case "mnuBilling8"
                ' Detail counterpart of the branch above; a filter change in one should be
                ' mirrored in the other.
                frm.fs_ReportName = gs_ReportDir & "Billing\Work In Progress(detail).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = True
                frm.strBillable = "TX"
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = True
                frm.strApproved = "TX"
                frm.blnOTVisible = True
                frm.strOT = "TX"
                frm.dateVisible1 = True
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "TimeExpense.TEDate"
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField3 = "TimeExpense.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the Write_UpDown Details report
            Case "mnuwuwdPrjDetails"
                ' Write-up/write-down by project: no check boxes, an invoice date range, and
                ' project and client filters on TransactionTable.
                frm.fs_ReportName = gs_ReportDir & "Billing\WriteUpWriteDown (by project).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the write_updown summary report
            Case "mnuwuwdPrjSummary"
                ' Same report file as mnuBilling3, but the date range applies to
                ' TransactionTable.InvoiceDate instead of TransactionDate.
                frm.fs_ReportName = gs_ReportDir & "Billing\WriteUp-WriteDown.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the writedown_updown summary report
            Case "mnuwuwdEmpSummary"
                ' The employee summary and the detail branch below differ only in report file.
                ' Both limit on TimeEntry.TeDate, set strBillable to TE, and offer only an
                ' employee filter.
                frm.fs_ReportName = gs_ReportDir & "Billing\WriteUpWriteDown (by employee)(Summary).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = True
                frm.strBillable = "TE"
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TimeEntry.TeDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterVisible2 = False
                frm.filterVisible3 = False
                frm.filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField1 = "Employee.EmployeeID"
                frm.comboField1 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID; "
                frm.rsSQL1 = SQL
            ' Detail counterpart of the employee summary branch above; keep the two in step when
            ' changing filters.
            Case "mnuwuwdEmpDetails"
                frm.fs_ReportName = gs_ReportDir & "Billing\WriteUpWriteDown (by employee)(Detail).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = False
                frm.blnBillableVisible = True
                frm.strBillable = "TE"
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TimeEntry.TeDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterVisible2 = False
                frm.filterVisible3 = False
                frm.filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField1 = "Employee.EmployeeID"
                frm.comboField1 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID; "
                frm.rsSQL1 = SQL
                'This sets the Statement (by client) report
            Case "mnuBSClient"
                ' The statement by client and statement by project branches have identical
                ' settings apart from the report file.
                frm.fs_ReportName = gs_ReportDir & "Billing\Statement(by client).rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the Statement (by project) report
            Case "mnuBSProject"
                ' Project statement; every setting matches the client statement branch above.
                frm.fs_ReportName = gs_ReportDir & "Billing\Statement(by project).rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the Cash Receipt journal report
            Case "mnuPayments1"
                ' The cash receipt journal builds the same payment-method combo as the payment
                ' details branch. The three copies of that query in this method must be kept in
                ' step.
                frm.fs_ReportName = gs_ReportDir & "Payment\cash receipt journal.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "Payment.PayDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All Payment Types"
                frm.filterField3 = "Payment.PayMethod"
                frm.comboField3 = "PayMethod"
                If gs_DataProvider = "JET" Then
                    SQL = "Select DISTINCT SWITCH(PayMethod='1','" & gs_Company_CusLabels(21) & "',PayMethod='2','Cash',PayMethod='3','Credit ',PayMethod='4','Write-Off',PayMethod='5','Other',"
                    SQL += "PayMethod='6','Debit',PayMethod='7','Credit-Card',PayMethod='8','EFT',PayMethod='9','Money-Order',PayMethod='A','Used-Retainer',PayMethod='12','PayPal',PayMethod='13','E-" & gs_Company_CusLabels(21) & "',PayMethod='14','Wire Transfer',PayMethod='11','NSF') As " & " [Payment Method],PayMethod FROM Payment "
                Else
                    SQL = "Select DISTINCT CASE PayMethod "
                    SQL += "WHEN '1' THEN '" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '2' THEN 'Cash' "
                    SQL += "WHEN '3' THEN 'Credit' "
                    SQL += "WHEN '4' THEN 'Write-Off' "
                    SQL += "WHEN '5' THEN 'Other' "
                    SQL += "WHEN '6' THEN 'Debit' "
                    SQL += "WHEN '7' THEN 'Credit-Card' "
                    SQL += "WHEN '8' THEN 'EFT' "
                    SQL += "WHEN '9' THEN 'Money-Order' "
                    SQL += "WHEN 'A' THEN 'Used-Retainer' "
                    SQL += "WHEN '11' THEN 'NSF' "
                    SQL += "WHEN '12' THEN 'PayPal' "
                    SQL += "WHEN '13' THEN 'E-" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '14' THEN 'Wire Transfer' "
                    SQL += "END "
                    SQL += "As " & " [Payment Method],PayMethod FROM Payment"
                End If
                frm.rsSQL3 = SQL
                frm.bCustomValues = True
                'This sets the Cash Receipt journal by client report
            Case "mnuPayments2"
                ' Cash receipt journal by client: same filters and payment-method query as the
                ' journal branch above.
                frm.fs_ReportName = gs_ReportDir & "Payment\Cash Receipt Journal by Client.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "Payment.PayDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterVisible3 = True
                frm.filterCaption3 = "All Payment Types"
                frm.filterField3 = "Payment.PayMethod"
                frm.comboField3 = "PayMethod"
                If gs_DataProvider = "JET" Then
                    SQL = "Select DISTINCT SWITCH(PayMethod='1','" & gs_Company_CusLabels(21) & "',PayMethod='2','Cash',PayMethod='3','Credit ',PayMethod='4','Write-Off',PayMethod='5','Other',"
                    SQL += "PayMethod='6','Debit',PayMethod='7','Credit-Card',PayMethod='8','EFT',PayMethod='9','Money-Order',PayMethod='A','Used-Retainer',PayMethod='12','PayPal',PayMethod='13','E-" & gs_Company_CusLabels(21) & "',PayMethod='14','Wire Transfer',PayMethod='11','NSF') As " & " [Payment Method],PayMethod FROM Payment "
                Else
                    SQL = "Select DISTINCT CASE PayMethod "
                    SQL += "WHEN '1' THEN '" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '2' THEN 'Cash' "
                    SQL += "WHEN '3' THEN 'Credit' "
                    SQL += "WHEN '4' THEN 'Write-Off' "
                    SQL += "WHEN '5' THEN 'Other' "
                    SQL += "WHEN '6' THEN 'Debit' "
                    SQL += "WHEN '7' THEN 'Credit-Card' "
                    SQL += "WHEN '8' THEN 'EFT' "
                    SQL += "WHEN '9' THEN 'Money-Order' "
                    SQL += "WHEN 'A' THEN 'Used-Retainer' "
                    SQL += "WHEN '11' THEN 'NSF' "
                    SQL += "WHEN '12' THEN 'PayPal' "
                    SQL += "WHEN '13' THEN 'E-" & gs_Company_CusLabels(21) & "' "
                    SQL += "WHEN '14' THEN 'Wire Transfer' "
                    SQL += "END "
                    SQL += "As " & " [Payment Method],PayMethod FROM Payment"
                End If
                frm.rsSQL3 = SQL
                frm.bCustomValues = True
                'This sets the Tax Registry Report
            Case "mnuTR"
                ' The tax registry does not assign blnOTVisible, so the overtime check box keeps
                ' the visibility the shared form last had.
                frm.fs_ReportName = gs_ReportDir & "Payment\Tax Registry.rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
                'This sets the percentage billed report
            Case "mnuPB"
                ' Percentage billed matches the billing schedule setup exactly, apart from the
                ' report file.
                frm.fs_ReportName = gs_ReportDir & "Billing\Percentage Billed.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateCaption1 = "All Start Dates"
                frm.dateField1 = "Project.ProjectStartDate"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All Managers"
                frm.filterField3 = "Project.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
                'This sets the project time and expense with memo (posted) report
            Case "mnubilling17"
                ' Posted time and expense with memo shows the billable, billed and overtime boxes
                ' with TX values. Unlike mnuBilling5, it does not call fp_ResetCheckBoxes or tick
                ' chkBilled.
                frm.fs_ReportName = gs_ReportDir & "Project\Project time & expense with memo(Posted).rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = True
                frm.strBillable = "TX"
                frm.blnBilledVisible = True
                frm.strBilled = "TX"
                frm.blnApprovedVisible = False
                frm.blnOTVisible = True
                frm.strOT = "TX"
                frm.dateVisible1 = True
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "TimeExpense.TEDate"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                frm.filterField3 = "TimeExpense.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
            Case "mnubilling18"
                ' Phased-project analysis: project check box, invoice date range, and project and
                ' client filters.
                frm.fs_ReportName = gs_ReportDir & "Billing\Billing Analysis for Phased Projects.rpt"
                frm.blnClientsVisible = False
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
            Case "mnubilling19"
                ' The phased-project statement differs from the analysis branch only in its report
                ' file and in also showing the client check box.
                frm.fs_ReportName = gs_ReportDir & "Billing\Billing Statement for Phased Project.rpt"
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.blnBilledVisible = False
                frm.blnApprovedVisible = False
                frm.blnOTVisible = False
                frm.dateVisible1 = True
                frm.dateField1 = "TransactionTable.InvoiceDate"
                frm.dateCaption1 = "All Dates"
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "TransactionTable.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "TransactionTable.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = False
            Case "kWIPReconciliation"
                ' WIP reconciliation shows no date picker, although the date caption and field are
                ' still assigned. It uses all three filters: project, client and manager.
                frm.fs_ReportName = gs_ReportDir & "Company\WIP Reconciliation Summary (by Project).rpt"
                ' The check boxes are reset and all four check-box flags hidden, but the TX values
                ' are still written to the string properties.
                frm.fp_ResetCheckBoxes()
                frm.blnClientsVisible = True
                frm.blnProjectsVisible = True
                frm.blnBillableVisible = False
                frm.strBillable = "TX"
                frm.blnBilledVisible = False
                frm.strBilled = "TX"
                frm.blnApprovedVisible = False
                frm.strApproved = "TX"
                frm.blnOTVisible = False
                frm.dateVisible1 = False
                frm.dateVisible2 = False
                frm.filterVisible1 = True
                frm.filterVisible2 = True
                frm.filterVisible3 = True
                frm.dateCaption1 = "All Dates"
                frm.dateField1 = "Project.ProjectStartDate"
                frm.filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                frm.filterField1 = "Project.ProjectID"
                frm.comboField1 = "ProjectID"
                SQL = fp_SetEmpCtrSQL("Project")
                frm.rsSQL1 = SQL
                frm.filterVisible2 = True
                frm.filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                frm.filterField2 = "Project.ClientID"
                frm.comboField2 = "ClientID"
                SQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                frm.rsSQL2 = SQL
                frm.filterVisible3 = True
                frm.filterCaption3 = "All Managers"
                frm.filterField3 = "Project.EmployeeID"
                frm.comboField3 = "EmployeeID"
                SQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                frm.rsSQL3 = SQL
        End Select
        ' Every setting for the chosen report is in place before Show and fp_formActivate run, so
        ' both calls see this branch's values.
        frm.Show()
        frm.fp_formActivate()
        ' Raises the dialog in the z-order, which matters when the shared instance was already
        ' open behind other windows.
        frm.BringToFront()
        ' Only the local reference is cleared; the dialog itself stays shown.
        frm = Nothing
    End Sub

End Class
