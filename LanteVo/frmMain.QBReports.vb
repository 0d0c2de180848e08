' Opens the QuickBooks sync reports from the main form's toolbar. One handler maps each menu key
' to a .rpt file in the QuickBooks folder under gs_ReportDir. It then fills the slots of the
' shared report filter form: a date range and up to three list filters. Each list filter is a
' caption, a report field, a key column and a SQL query that fills its list. Captions are built
' from entry 0 of the custom label arrays, so entity names the user renamed show in the filter
' text. Once the slots are set, the handler attaches the parent again, shows the form and
' activates it.
Option Strict Off
Option Explicit On

Imports DAO.DBEngine
Imports VB = Microsoft.VisualBasic
Imports BQMessageBox2013
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every menu key reconfigures the one shared frmRptFilter instance after fp_SaveFilters has
    ''' cleared its report settings, so a property a case leaves unassigned starts empty. There is
    ''' no Case Else, so an unlisted key opens the form with its settings cleared.
    ''' </summary>
    Public Sub mnuQBReports(ByVal eventSender As System.Object, ByVal eventArgs As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Scratch holder for each list query; it is reused for every slot, so each query is copied
        ' into its rsSQL property right after it is built.
        Dim rstmp As String

        ' Every dotted assignment below targets this one DefInstance, so opening a second report
        ' reconfigures the same form rather than creating another.
        With frmRptFilter.DefInstance
            .fp_SaveFilters()
            Call fp_AssignParent(frmRptFilter.DefInstance)

            ' Keys are compared case-sensitively, so "mnuQBVB" must match the tool key exactly as
            ' written.
            Select Case eventArgs.Tool.Key

                Case "MnuQbClient"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Clients Synced with QuickBooks.rpt"
                    .dateVisible1 = True
                    .dateField1 = "Client.ClientSince"
                    .dateCaption1 = "All Dates"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    ' Captions append "s" to the custom label, e.g. a label "Client" gives "All
                    ' Clients"; a label already plural or ending in "y" gets no special handling
                    ' here.
                    .filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField1 = "Client.ClientID"
                    ' comboField1 must name a column the rsSQL1 query returns, here ClientID,
                    ' which also matches the report field Client.ClientID.
                    .comboField1 = "ClientID"
                    rstmp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID;"
                    .rsSQL1 = rstmp

                Case "MnuQbEmployee"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Employees Synced with QuickBooks.rpt"
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "Employee.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL1 = rstmp
                    .filterVisible2 = False
                    .filterVisible3 = False

                ' Vendors have no table of their own here: the list is Employee rows flagged IsSub
                ' = -1, keyed by EmployeeID.
                Case "MnuQbVendor"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Vendors Synced with QuickBooks.rpt"
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Vendor_CusLabels(0) & "s"
                    ' The vendor report filters on Employee.EmployeeID, the same field as the
                    ' employee report; only the list query and caption differ.
                    .filterField1 = "Employee.EmployeeID"
                    .comboField1 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee Where IsSub = -1 ORDER BY EmployeeID;"
                    .rsSQL1 = rstmp
                    .filterVisible2 = False
                    .filterVisible3 = False

                Case "MnuQbProject"
                    ' Same target as the With block's dotted form, so fs_ReportName lands on the
                    ' same instance.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "QuickBooks\Projects Synced with QuickBooks.rpt"
                    .dateVisible1 = True
                    .dateCaption1 = "All Start Dates"
                    .dateField1 = "Project.ProjectStartDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "Project.ProjectID"
                    .comboField1 = "ProjectID"
                    ' The project list query comes from fp_SetEmpCtrSQL with a table name instead
                    ' of a fixed SELECT, so its columns must include ProjectID for comboField1.
                    rstmp = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = rstmp

                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField2 = "Project.ClientID"
                    .comboField2 = "ClientID"
                    rstmp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = rstmp

                    .filterVisible3 = True
                    ' Unlike the other captions, this one is fixed text and does not follow a
                    ' custom label.
                    .filterCaption3 = "All Managers"
                    .filterField3 = "Project.EmployeeID"
                    .comboField3 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL3 = rstmp

                Case "MnuQbService"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Service Items Synced with QuickBooks.rpt"
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    ' Pluralizes a label ending in "y" or "Y": "Category" drops its last letter
                    ' and becomes "All Categories". Any other label is used unchanged, e.g. "Task"
                    ' gives "All Task". The label must be non-empty, because length 0 makes the
                    ' start index -1 and Substring throws.
                    If gs_ActivityCode_CusLabels(0).Substring(gs_ActivityCode_CusLabels(0).Length - 1, 1).ToUpper() = "Y" Then
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0).Substring(0, gs_ActivityCode_CusLabels(0).Length - 1) & "ies"
                    Else
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0)
                    End If
                    .filterField1 = "Activity.ActivityID"
                    .comboField1 = "ActivityID"
                    ' Service items are listed through the same helper, here for the Activity
                    ' table, with ActivityID as the key column.
                    rstmp = fp_SetEmpCtrSQL("Activity")
                    .rsSQL1 = rstmp

                Case "MnuQbExpense"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Expense Items Synced with QuickBooks.rpt"

                    .dateVisible1 = False
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    ' The expense caption appends " Codes" rather than "s", e.g. a label "Expense"
                    ' gives "All Expense Codes".
                    .filterCaption1 = "All " & gs_ExpenseCode_CusLabels(0) & " Codes"
                    .filterField1 = "Expense.ExpID"
                    .comboField1 = "ExpID"
                    rstmp = fp_SetEmpCtrSQL("Expense")
                    .rsSQL1 = rstmp

                Case "MnuQbExpenses"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Expenses Synced with QuickBooks.rpt"

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    ' The date range applies to each expense log row's own date, while both list
                    ' filters below act on Project fields.
                    .dateField1 = "ExpenseLog.ELDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "Project.ProjectID"
                    .comboField1 = "ProjectID"
                    rstmp = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = rstmp

                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"
                    ' The employee filter is matched against Project.EmployeeID, so it selects
                    ' expenses by the project's employee rather than by a field of the expense
                    ' row.
                    .filterField2 = "Project.EmployeeID"
                    .comboField2 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL2 = rstmp

                Case "MnuQbTE"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Time Entries Synced with QuickBooks.rpt"
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    ' Time entries use the same project, client and employee filter set as
                    ' projects, but date on TimeEntry.TEDate.
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "Project.ProjectID"
                    .comboField1 = "ProjectID"
                    rstmp = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = rstmp

                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField2 = "Project.ClientID"
                    .comboField2 = "ClientID"
                    rstmp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = rstmp

                    .filterVisible3 = True
                    .filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField3 = "Project.EmployeeID"
                    .comboField3 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL3 = rstmp

                Case "MnuQbInvoice"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Invoices Synced with QuickBooks.rpt"
                    .dateVisible1 = True
                    ' Invoices filter dates and both lists on TransactionTable fields, so the
                    ' project and client IDs come from the transaction row itself.
                    .dateField1 = "TransactionTable.InvoiceDate"
                    .dateCaption1 = "All Dates"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "TransactionTable.ProjectID"
                    .comboField1 = "ProjectID"
                    rstmp = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = rstmp

                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField2 = "TransactionTable.ClientID"
                    .comboField2 = "ClientID"
                    rstmp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = rstmp

                    ' This report uses no third filter.
                    .filterVisible3 = False

                Case "MnuQbPayment"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Payments Synced with QuickBooks.rpt"

                    .dateVisible1 = True
                    ' The payment date comes from Payment.PayDate, but the project and client
                    ' filters still match TransactionTable fields.
                    .dateField1 = "Payment.PayDate"
                    .dateCaption1 = "All Dates"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "TransactionTable.ProjectID"
                    .comboField1 = "ProjectID"
                    rstmp = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = rstmp

                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField2 = "TransactionTable.ClientID"
                    .comboField2 = "ClientID"
                    rstmp = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = rstmp

                    .filterVisible3 = False

                Case "mnuQBVB"
                    .fs_ReportName = gs_ReportDir & "QuickBooks\Vendor Bills Synced with QuickBooks.rpt"

                    .dateVisible1 = True
                    .dateField1 = "VendorBill.BillDate"
                    .dateCaption1 = "All Dates"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Vendor_CusLabels(0) & "s"
                    ' The report field is VendorBill.VendorID while the list key is EmployeeID, so
                    ' a vendor's EmployeeID value is what gets matched against the bill's
                    ' VendorID.
                    .filterField1 = "VendorBill.VendorID"
                    .comboField1 = "EmployeeID"
                    rstmp = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee Where IsSub = -1 ORDER BY EmployeeID;"
                    .rsSQL1 = rstmp
                    .filterVisible2 = False
                    ' This report uses neither the second nor the third filter.
                    .filterVisible3 = False

            End Select

            ' The parent is assigned again after the cases run, this time through My.Forms, just
            ' before the form is shown.
            Call fp_AssignParent(My.Forms.frmRptFilter)
            ' All report and filter properties are set before Show, so the form displays with this
            ' report's settings already in place.
            .Show()
            ' fp_formActivate runs after Show, so it works against a visible form holding the
            ' settings just assigned.
            .fp_formActivate()
            ' Raises the form above the main window, which matters when the shared instance was
            ' already open behind it.
            .BringToFront()
        End With

    End Sub
   End Class
