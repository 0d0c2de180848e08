' Opens the shared report-filter form set up for whichever accounts payable report was picked from
' the toolbar menu. The one handler, mnuAP, reads the clicked tool's key and chooses a Crystal
' report file under gs_ReportDir. It then sets which date pickers and which of the three combo
' filters are shown, with their captions, the report fields they filter on and the SQL that fills
' each combo. Vendor, employee, client and project labels come from the gs_*_CusLabels arrays and
' are put into both captions and SQL. Because the form is the single frmRptFilter.DefInstance, any
' property a branch does not set keeps the value from an earlier call.
#Region "Imports"
Imports CrystalDecisions.CrystalReports.Engine

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinListView
Imports System.Drawing.Printing
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "AP"
    ''' <summary>
    ''' Handles tool clicks for the AP menu. The key is lower-cased before every comparison, so a
    ''' key such as "mnuAP3" matches "mnuap3". A key that no Case lists sets no report-specific
    ''' properties, yet the form is still shown with its earlier settings.
    ''' </summary>
    Friend Sub mnuAP(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Only a paid-user count of exactly 1 blocks AP reports here. Any other value, including
        ' 0, falls through to the report setup.
        If gvi_NumOfPaidUsers = 1 Then
            MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
            Exit Sub
        End If

        Dim lrptFilter As frmRptFilter
        Dim rsSQL As String

        ' Every call gets the same shared form instance. That is why each branch below sets
        ' visibility flags explicitly rather than relying on their defaults.
        lrptFilter = frmRptFilter.DefInstance
        ' fp_SaveFilters is called before any property is changed for the new report.
        lrptFilter.fp_SaveFilters()
        fp_AssignParent(frmRptFilter.DefInstance)
        ' The outer Select groups keys that share the same filter layout. An inner Select then
        ' picks only the report file.
        Select Case e.Tool.Key.ToLower
            ' These four reports share the same layout: bill date and due date, a vendor combo and
            ' a bill-number combo.
            Case "mnuap1", "mnuap11", "mnuap12", "mnuap16"
                'AP Aging (Summary)
                'AP Aging (Detail)
                'Paid Vendor Bills
                'Unpaid Vendor Bills

                Select Case e.Tool.Key.ToLower
                    Case "mnuap1"
                        'AP Aging (Summary)
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "AP Aging(Summary)(dd).rpt"
                    Case "mnuap11"
                        'AP Aging (Detail)
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "AP Aging Detail.rpt"
                    Case "mnuap12"
                        'Paid Vendor Bills
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Paid Vendor Bills.rpt"
                    Case "mnuap16"
                        'Unpaid Vendor Bills
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Unpaid Vendor Bills.rpt"

                End Select

                ' These six flags are cleared in most branches so that controls left visible by
                ' another menu's report do not appear on an AP report.
                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                ' Both date pickers are used here. The first filters VendorBill.BillDate and the
                ' second VendorBill.BillDueDate.
                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "VendorBill.BillDate"
                lrptFilter.dateCaption1 = "All Bill Dates"
                lrptFilter.dateVisible2 = True
                lrptFilter.dateField2 = "VendorBill.BillDueDate"
                lrptFilter.dateCaption2 = "All Bill Due Dates"

                ' comboField1 is set to the same text that the query below uses as its column
                ' alias. With a vendor label of "Supplier", both are "Supplier ID".
                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All " + gs_Vendor_CusLabels(0) + "s"
                lrptFilter.filterField1 = "VendorBill.VendorID"
                lrptFilter.comboField1 = gs_Vendor_CusLabels(0) + " ID"
                ' The custom label goes inside a bracketed SQL alias, so each "]" is doubled to
                ' keep the bracket closed. For example, "Sub]Co" gives the alias [Sub]]Co ID].
                ' Only Employee rows with IsSub equal to -1 are listed.
                rsSQL = "SELECT EmployeeID AS [" & Replace(gs_Vendor_CusLabels(0), "]", "]]") & " ID], " & _
                       "EmpCompany AS [Company] FROM Employee WHERE IsSub = -1 ORDER BY EmployeeID; "

                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = True
                lrptFilter.filterCaption2 = "All " + gs_Vendor_CusLabels(0) + " Bills"
                lrptFilter.filterField2 = "VendorBill.BillNumber"
                lrptFilter.comboField2 = "Bill Number"
                ' Rows with a null BillNumber are left out, so every entry in the second combo has
                ' a bill number that can be chosen.
                rsSQL = "SELECT BillNumber AS [Bill Number],BillDate as [Bill Date] " & _
                        " FROM VendorBill " & _
                        "WHERE BillNumber IS NOT NULL " & _
                        "ORDER BY BillNumber; "

                lrptFilter.rsSQL2 = rsSQL

                ' A third filter shown for an earlier report would otherwise stay visible on the
                ' shared form.
                lrptFilter.filterVisible3 = False
            ' These four reports use exactly the same filter setup as the aging and bill reports
            ' above. Only the report file path differs.
            Case "mnuap2", "mnuap8", "mnuap9", "mnuap10"

                'Vendor Balance (Summary)
                'Expense By Vendor (Detail)
                'Expense By Vendor (Summary)
                'Vendor Balance (Detail)

                Select Case e.Tool.Key.ToLower
                    Case "mnuap2"
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Vendor Balance(Summary)(dd).rpt"
                    Case "mnuap8"
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Expense by vendor Detail.rpt"
                    Case "mnuap9"
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Expense by vendor(Summary).rpt"
                    Case "mnuap10"
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Vendor Balance Detail.rpt"

                End Select

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "VendorBill.BillDate"
                lrptFilter.dateCaption1 = "All Bill Dates"
                lrptFilter.dateVisible2 = True
                lrptFilter.dateField2 = "VendorBill.BillDueDate"
                lrptFilter.dateCaption2 = "All Bill Due Dates"

                ' The vendor combo reuses the same IsSub = -1 Employee query and the same bracket
                ' escaping as the first group.
                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All " + gs_Vendor_CusLabels(0) + "s"
                lrptFilter.filterField1 = "VendorBill.VendorID"
                lrptFilter.comboField1 = gs_Vendor_CusLabels(0) + " ID"
                rsSQL = "SELECT EmployeeID AS [" & Replace(gs_Vendor_CusLabels(0), "]", "]]") & " ID], " & _
                       "EmpCompany AS [Company] FROM Employee WHERE IsSub = -1 ORDER BY EmployeeID; "

                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = True
                lrptFilter.filterCaption2 = "All " + gs_Vendor_CusLabels(0) + " Bills"
                lrptFilter.filterField2 = "VendorBill.BillNumber"
                lrptFilter.comboField2 = "Bill Number"
                rsSQL = "SELECT BillNumber AS [Bill Number],BillDate as [Bill Date] " & _
                        " FROM VendorBill " & _
                        "WHERE BillNumber IS NOT NULL " & _
                        "ORDER BY BillNumber; "

                lrptFilter.rsSQL2 = rsSQL

                lrptFilter.filterVisible3 = False

            ' Check Details has one date filter, on check date, plus bank account, check number
            ' and payee type combos.
            Case "mnuap3"  ' Check Details

                lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Check Details.rpt"

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "CheckDetails.CheckDate"
                lrptFilter.dateCaption1 = "All Check Dates"
                ' Only one date range applies here, so the second picker is hidden.
                lrptFilter.dateVisible2 = False

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Bank Accounts"
                ' The bank combo filters on the credit side of AP transaction details. Its list
                ' holds only AccountList rows whose AccountTypeID is 2.
                lrptFilter.filterField1 = "APTransactionDetails.CreditAccountID"
                lrptFilter.comboField1 = "Bank Account"
                rsSQL = "SELECT AccountID AS [Bank Account], " & _
                "AccountName AS [Name] FROM AccountList WHERE AccountTypeID=2 " & _
                "ORDER BY AccountID;"

                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = True
                lrptFilter.filterCaption2 = "All Checks"
                lrptFilter.filterField2 = "CheckDetails.CheckNumber"
                lrptFilter.comboField2 = "Check Number"
                rsSQL = "SELECT CheckNumber AS [Check Number],CheckDate as [Check Date] " & _
                " FROM CheckDetails " & _
                "WHERE CheckNumber IS NOT NULL " & _
                "ORDER BY CheckNumber; "

                lrptFilter.rsSQL2 = rsSQL

                ' This is the only report in the first four cases that uses the third combo.
                lrptFilter.filterVisible3 = True
                lrptFilter.filterCaption3 = "All Payee Types"

                lrptFilter.filterField3 = "APTransactionTable.PayeeType"
                lrptFilter.comboField3 = "Payee Type"
                ' The provider name is upper-cased before the comparison, so "jet" and "Jet" also
                ' take this branch. Jet SQL has no CASE expression, so SWITCH maps PayeeType 0, 1
                ' and 2 to the vendor, employee and client labels. Any other code gives Null. Each
                ' quote in a label is doubled to stay inside the SQL string literal: O'Neil
                ' becomes 'O''Neil'.
                If gs_DataProvider.ToUpper = "JET" Then
                    rsSQL = "SELECT DISTINCT SWITCH(PayeeType=0,'" & _
                        Replace(gs_Vendor_CusLabels(0), "'", "''") & "',PayeeType=1,'" & _
                        Replace(gs_Employee_CusLabels(0), "'", "''") & "',PayeeType=2,'" & _
                        Replace(gs_Client_CusLabels(0), "'", "''") & "') "
                Else
                    ' CASE gives the same mapping for other providers. With no ELSE, codes other
                    ' than 0, 1 or 2 give NULL, which matches SWITCH.
                    rsSQL = "SELECT DISTINCT CASE PayeeType WHEN 0 THEN '" & _
                        Replace(gs_Vendor_CusLabels(0), "'", "''") & "' WHEN  1 THEN '" & _
                        Replace(gs_Employee_CusLabels(0), "'", "''") & "' WHEN 2 THEN '" & _
                        Replace(gs_Client_CusLabels(0), "'", "''") & "' END "
                End If
                ' Both branches leave the expression without an alias so that this shared tail can
                ' add it. DISTINCT works on the label and the raw code together, so a PayeeType of
                ' 1 gives one row holding the employee label and 1.
                rsSQL = rsSQL & "AS [Payee Type],PayeeType " & _
                "FROM APTransactionTable WHERE PayeeType IS NOT NULL;"
                lrptFilter.rsSQL3 = rsSQL

            ' Deposit Detail filters on transaction date, deposit-to account, deposit-from account
            ' and depositor type.
            Case "mnuap4"

                lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Deposit Detail.rpt"

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "Deposit.TransactionDate"
                lrptFilter.dateCaption1 = "All Deposit Dates"
                ' Only the deposit date range is offered.
                lrptFilter.dateVisible2 = False

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Deposit To Accounts"
                lrptFilter.filterField1 = "Deposit.DepositToAccountID"
                lrptFilter.comboField1 = "Deposit To Account"
                ' The deposit-to list holds only accounts of type 2 or 12. The join adds each
                ' account's type name as a third column.
                rsSQL = "SELECT AccountID AS [Deposit To Account], " & _
                "AccountName AS [Name],AccountTypeName AS [Type] " & _
                "FROM AccountList INNER JOIN AccountTypeList ON " & _
                "AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "WHERE AccountList.AccountTypeID=2 " & _
                "OR  AccountList.AccountTypeID=12;"

                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = True
                lrptFilter.filterCaption2 = "All Deposit From Accounts"
                lrptFilter.filterField2 = "DepositDetails.DepositFromAccountID"
                lrptFilter.comboField2 = "Deposit From Account"
                ' The deposit-from list has no type restriction. Its sort order comes from
                ' gf_SetAccountOrderBy, called with both arguments False.
                rsSQL = "SELECT AccountID AS [Deposit From Account], " & _
                "AccountName AS [Name],AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"


                lrptFilter.rsSQL2 = rsSQL

                lrptFilter.filterVisible3 = True
                lrptFilter.filterCaption3 = "All Depositor Types"

                lrptFilter.filterField3 = "DepositDetails.DepositorType"
                lrptFilter.comboField3 = "Depositor Type"
                ' Same SWITCH/CASE pattern as the payee type filter, applied to DepositorType with
                ' codes 0, 1 and 2.
                If gs_DataProvider.ToUpper = "JET" Then
                    rsSQL = "SELECT DISTINCT SWITCH(DepositorType=0,'" & _
                        Replace(gs_Vendor_CusLabels(0), "'", "''") & "',DepositorType=1,'" & _
                        Replace(gs_Employee_CusLabels(0), "'", "''") & "',DepositorType=2,'" & _
                        Replace(gs_Client_CusLabels(0), "'", "''") & "') "
                Else
                    rsSQL = "SELECT DISTINCT CASE DepositorType WHEN 0 THEN '" & _
                        Replace(gs_Vendor_CusLabels(0), "'", "''") & "' WHEN  1 THEN '" & _
                        Replace(gs_Employee_CusLabels(0), "'", "''") & "' WHEN 2 THEN '" & _
                        Replace(gs_Client_CusLabels(0), "'", "''") & "' END "
                End If
                ' DISTINCT again pairs the label with its raw code. The combo therefore has at
                ' most one row per depositor type code in DepositDetails.
                rsSQL = rsSQL & "AS [Depositor Type],DepositorType " & _
                "FROM DepositDetails WHERE DepositorType IS NOT NULL;"
                lrptFilter.rsSQL3 = rsSQL


            ' Transaction Detail by Account, Journal and General Ledger share an account combo.
            ' Their date and payee filters differ by key.
            Case "mnuap5", "mnuap14", "mnuap15"
                Select Case e.Tool.Key.ToLower
                    Case "mnuap5"
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Transaction Detail by Account.rpt"
                    Case "mnuap14"
                        'Journal(Entry Sheet)
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Journal.rpt"
                    Case "mnuap15"
                        'General Ledger(ACCOUNTPAYABLE)
                        lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "General Ledger.rpt"
                End Select

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                ' Journal and General Ledger filter on TransactionDetail.Date and differ only in
                ' caption. Transaction Detail by Account (mnuap5) gets no date picker at all.
                If e.Tool.Key.ToLower = "mnuap14" Then
                    lrptFilter.dateVisible1 = True
                    lrptFilter.dateField1 = "TransactionDetail.Date"
                    lrptFilter.dateCaption1 = "All AP Transaction Dates"
                ElseIf e.Tool.Key.ToLower = "mnuap15" Then
                    lrptFilter.dateVisible1 = True
                    lrptFilter.dateField1 = "TransactionDetail.Date"
                    lrptFilter.dateCaption1 = "All Dates"
                Else
                    lrptFilter.dateVisible1 = False
                End If
                lrptFilter.dateVisible2 = False


                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "AccountList.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"

                lrptFilter.rsSQL1 = rsSQL

                ' Only the Journal report adds the payee type combo. It uses the same
                ' provider-dependent label mapping as Check Details.
                If e.Tool.Key.ToLower = "mnuap14" Then
                    lrptFilter.filterVisible2 = True
                    lrptFilter.filterCaption2 = "All Payee Types"
                    lrptFilter.filterField2 = "APTransactionTable.PayeeType"
                    lrptFilter.comboField2 = "Payee Type"
                    If gs_DataProvider.ToUpper = "JET" Then
                        rsSQL = "SELECT DISTINCT SWITCH(PayeeType=0,'" & _
                            Replace(gs_Vendor_CusLabels(0), "'", "''") & "',PayeeType=1,'" & _
                            Replace(gs_Employee_CusLabels(0), "'", "''") & "',PayeeType=2,'" & _
                            Replace(gs_Client_CusLabels(0), "'", "''") & "') "
                    Else
                        rsSQL = "SELECT DISTINCT CASE PayeeType WHEN 0 THEN '" & _
                            Replace(gs_Vendor_CusLabels(0), "'", "''") & "' WHEN  1 THEN '" & _
                            Replace(gs_Employee_CusLabels(0), "'", "''") & "' WHEN 2 THEN '" & _
                            Replace(gs_Client_CusLabels(0), "'", "''") & "' END "
                    End If
                    rsSQL = rsSQL & "AS [Payee Type],PayeeType " & _
                    "FROM APTransactionTable WHERE PayeeType IS NOT NULL ;"
                    lrptFilter.rsSQL2 = rsSQL
                Else
                    ' Reached for mnuap5 and mnuap15, so a payee combo left visible by an earlier
                    ' report is hidden.
                    lrptFilter.filterVisible2 = False
                End If

                lrptFilter.filterVisible3 = False

            ' Accrual-basis Profit & Loss filters by invoice date, account, project and employee.
            Case "mnuap6"

                lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Profit & Loss - Accrual Basis.rpt"

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                ' On the accrual basis, dates are taken from InvoiceDate. The cash-basis branch
                ' below uses PayDate instead.
                lrptFilter.dateField1 = "ProfitAndLossAccrual.InvoiceDate"
                lrptFilter.dateCaption1 = "All Dates"
                lrptFilter.dateVisible2 = False

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "ProfitAndLossAccrual.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"

                lrptFilter.rsSQL1 = rsSQL

                ' The project combo's list comes from fp_SetEmpCtrSQL("Project") rather than a
                ' query written inline.
                lrptFilter.filterVisible2 = True
                lrptFilter.filterField2 = "ProfitAndLossAccrual.ProjectID"
                lrptFilter.filterCaption2 = "All " + gs_Project_CusLabels(0) & "s"
                lrptFilter.comboField2 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")
                lrptFilter.rsSQL2 = rsSQL

                lrptFilter.filterVisible3 = True
                lrptFilter.filterField3 = "ProfitAndLossAccrual.EmployeeID"
                lrptFilter.filterCaption3 = "All " + gs_Employee_CusLabels(0) & "s"
                lrptFilter.comboField3 = "EmployeeID"
                ' The employee list is not restricted by IsSub, unlike the vendor lists above.
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee " & _
                "ORDER BY EmployeeID; "

                lrptFilter.rsSQL3 = rsSQL

            ' Identical to the accrual branch apart from the report file, the ProfitAndLossCash
            ' field names and the PayDate date field.
            Case "mnuap7"

                lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Profit & Loss - Cash Basis.rpt"

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "ProfitAndLossCash.PayDate"
                lrptFilter.dateCaption1 = "All Dates"
                lrptFilter.dateVisible2 = False

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "ProfitAndLossCash.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"

                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = True
                lrptFilter.filterField2 = "ProfitAndLossCash.ProjectID"
                lrptFilter.filterCaption2 = "All " + gs_Project_CusLabels(0) & "s"
                lrptFilter.comboField2 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")
                lrptFilter.rsSQL2 = rsSQL

                lrptFilter.filterVisible3 = True
                lrptFilter.filterField3 = "ProfitAndLossCash.EmployeeID"
                lrptFilter.filterCaption3 = "All " + gs_Employee_CusLabels(0) & "s"
                lrptFilter.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee " & _
                 "ORDER BY EmployeeID; "
                lrptFilter.rsSQL3 = rsSQL

            ' The balance sheet report file is chosen by a stored setting, not by the menu key. It
            ' then shows a single as-of date.
            Case "mnuap13"

                Dim ls_InputSection As String
                Dim ls_InputKey As String

                ls_InputSection = "AP"
                ls_InputKey = "REPORT_BASIS"

                ' The setting is read from section "AP", key "REPORT_BASIS", with "ACCRUAL" as the
                ' last argument. Only a result equal to "ACCRUAL" selects the accrual report; any
                ' other string selects the cash report.
                If gf_GetSettings(ls_InputSection, ls_InputKey, "", "ACCRUAL") = "ACCRUAL" Then
                    lrptFilter.fs_ReportName = gs_ReportDir & "Company\" & "Balance Sheet Accrual - Detail.rpt"
                Else
                    lrptFilter.fs_ReportName = gs_ReportDir & "Company\" & "Balance Sheet Cash - Detail.rpt"
                End If

                ' dateField1 is set to "APASOF" rather than a Table.Column name like the other
                ' branches use.
                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "APASOF"
                lrptFilter.dateVisible2 = False
                lrptFilter.dateCaption1 = "As Of"

                ' Checking the from-date option and relabelling it "As of:" turns the range picker
                ' into a single-date input.
                lrptFilter.Opt1FromDate.Text = "As of:"
                lrptFilter.Opt1FromDate.Checked = True

                ' Panel2 is disabled and the range end, the all-dates option, the NOT checkbox and
                ' the shortcut combo are hidden. That leaves only cmbDate1a, which defaults to
                ' today.
                lrptFilter.Panel2.Enabled = False
                lrptFilter.cmbDate1.Visible = False
                lrptFilter.cmbDate1b.Visible = False
                lrptFilter.Opt1AllDate.Visible = False
                lrptFilter.Label4.Visible = False
                lrptFilter.chkNOT1.Visible = False
                lrptFilter.cmbDateSC1.Visible = False
                ' The date is reset to today each time this report is opened, whatever the shared
                ' form last held.
                lrptFilter.cmbDate1a.Value = Today

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "AccountList.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"

                lrptFilter.rsSQL1 = rsSQL

                ' Only the account filter applies to the balance sheet.
                lrptFilter.filterVisible2 = False
                lrptFilter.filterVisible3 = False

            ' Trial Balance filters on TransactionDetail.Date and an account combo.
            Case "mnuap17"

                lrptFilter.fs_ReportName = gs_ReportDir & "Accounts Payable\" & "Trial Balance.rpt"

                lrptFilter.blnClientsVisible = False
                lrptFilter.blnProjectsVisible = False
                lrptFilter.blnBillableVisible = False
                lrptFilter.blnBilledVisible = False
                lrptFilter.blnApprovedVisible = False
                lrptFilter.blnOTVisible = False

                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "TransactionDetail.Date"
                lrptFilter.dateCaption1 = "All Dates"
                lrptFilter.dateVisible2 = False

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "AccountList.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"

                lrptFilter.rsSQL1 = rsSQL

                ' Inside this branch the key is always "mnuap17", so execution always takes the
                ' Else path and hides the second filter.
                If e.Tool.Key.ToLower = "mnuap14" Then
                    lrptFilter.filterVisible2 = True
                    lrptFilter.filterCaption2 = "All Payee Types"
                    lrptFilter.filterField2 = "APTransactionTable.PayeeType"
                    lrptFilter.comboField2 = "Payee Type"
                    If gs_DataProvider.ToUpper = "JET" Then
                        rsSQL = "SELECT DISTINCT SWITCH(PayeeType=0,'" & _
                            Replace(gs_Vendor_CusLabels(0), "'", "''") & "',PayeeType=1,'" & _
                            Replace(gs_Employee_CusLabels(0), "'", "''") & "',PayeeType=2,'" & _
                            Replace(gs_Client_CusLabels(0), "'", "''") & "') "
                    Else
                        rsSQL = "SELECT DISTINCT CASE PayeeType WHEN 0 THEN '" & _
                            Replace(gs_Vendor_CusLabels(0), "'", "''") & "' WHEN  1 THEN '" & _
                            Replace(gs_Employee_CusLabels(0), "'", "''") & "' WHEN 2 THEN '" & _
                            Replace(gs_Client_CusLabels(0), "'", "''") & "' END "
                    End If
                    rsSQL = rsSQL & "AS [Payee Type],PayeeType " & _
                    "FROM APTransactionTable WHERE PayeeType IS NOT NULL ;"
                    lrptFilter.rsSQL2 = rsSQL
                Else
                    lrptFilter.filterVisible2 = False
                End If

                lrptFilter.filterVisible3 = False

            ' Unlike mnuap13, the menu key itself picks accrual (mnuap18) or cash (mnuap19), with
            ' no settings lookup. The rest of the setup matches mnuap13.
            Case "mnuap18", "mnuap19"
                ' Balance Sheet Accrual / Cash Detail
                If e.Tool.Key.ToLower = "mnuap18" Then
                    lrptFilter.fs_ReportName = gs_ReportDir & "Company\" & "Balance Sheet Accrual - Detail.rpt"
                Else
                    lrptFilter.fs_ReportName = gs_ReportDir & "Company\" & "Balance Sheet Cash - Detail.rpt"
                End If

                ' Same single as-of date setup as mnuap13: the from-date option becomes "As of:"
                ' and the other date controls are hidden.
                lrptFilter.dateVisible1 = True
                lrptFilter.dateField1 = "APASOF"
                lrptFilter.dateVisible2 = False
                lrptFilter.dateCaption1 = "As Of"
                lrptFilter.Opt1FromDate.Text = "As of:"
                lrptFilter.Opt1FromDate.Checked = True

                ' As in mnuap13, the six bln*Visible flags are not set here, so they keep whatever
                ' values the shared form already holds.
                lrptFilter.Panel2.Enabled = False
                lrptFilter.cmbDate1.Visible = False
                lrptFilter.cmbDate1b.Visible = False
                lrptFilter.Opt1AllDate.Visible = False
                lrptFilter.Label4.Visible = False
                lrptFilter.chkNOT1.Visible = False
                lrptFilter.cmbDateSC1.Visible = False
                lrptFilter.cmbDate1a.Value = Today

                lrptFilter.filterVisible1 = True
                lrptFilter.filterCaption1 = "All Accounts"
                lrptFilter.filterField1 = "AccountList.AccountID"
                lrptFilter.comboField1 = "Account ID"
                rsSQL = "SELECT AccountID AS [Account ID], " & _
                "AccountName AS [Name] ,AccountTypeName AS [Type] FROM AccountList INNER JOIN " & _
                "AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"
                lrptFilter.rsSQL1 = rsSQL

                lrptFilter.filterVisible2 = False
                lrptFilter.filterVisible3 = False

        End Select

        ' After configuration the form is given its parent, shown, activated through
        ' fp_formActivate and brought to the front, in that order.
        fp_AssignParent(My.Forms.frmRptFilter)
        lrptFilter.Show()
        lrptFilter.fp_formActivate()
        lrptFilter.BringToFront()
        ' This clears only the local variable. The shown form stays alive as the shared default
        ' instance.
        lrptFilter = Nothing

    End Sub

#End Region

End Class
