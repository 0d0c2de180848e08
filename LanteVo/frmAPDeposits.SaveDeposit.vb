' Loads the depositor and account pick lists and saves a deposit built from the
' undeposited-payments grid into the in-memory dataset fds_APDeposit, then writes it through four
' data adapters. fp_SaveDeposit validates the form and commits pending grid edits. It recomputes
' lblDepositTotal, mirrors grid deletions into the detail tables, and then creates or updates the
' header rows (APTransactionTable, the parent journal entry and Deposit). After that it adds one
' credit row and one deposit-detail row for each selected grid line. The header rows must be
' handled before the per-line rows, because the lines reuse strTransactionID and strDepositID.
' lblDepositTotal serves as both display and source of truth: its currency text is read back with
' CDbl when amounts are stored, and the row-delete handler keeps it current.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports BQAutoComplete2013
Imports BQInstrument2013
Imports Infragistics.Win.UltraWinEditors
Imports BQPhasedInv2013
Imports BQ.Controls.PhoneNoControl
Imports BQ.Controls.ZipCodeControl
Partial Public Class frmAPDeposits
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one UNION ALL query listing active clients (DepositorType 2), active non-sub
    ''' employees (1) and active sub employees (0). Name is the company, or else "first last". If
    ''' company and both name parts are null, the result is the single space ' ', so the ID is shown
    ''' instead. Any error is swallowed and the combo keeps whatever it held before.
    ''' </summary>
    Private Sub fp_fillDepositorCombo()
        Dim ldt_Tables As DataTable
        Dim ls_SQLString As String, lst_Exception As Exception

        Try
            ' Access SQL has no two-argument ISNULL or CASE, so the JET branch uses nested IIF
            ' with one-argument ISNULL; every other provider gets CASE and ISNULL(value, default).
            Select Case gs_DataProvider.ToUpper()
                Case "JET"
                    'Depositors can be clients or employees
                    '1.All active clients
                    ls_SQLString = ls_SQLString & "SELECT ClientID AS DepositorID " & _
                        ",IIF( IIF(  IsNULL(ClientCompany),IIF( ISNULL( ClientFName),'',ClientFName) + ' ' + IIF( ISNULL( ClientLName),'',ClientLName)  , ClientCompany)=' ',ClientID , IIF(  IsNULL(ClientCompany),IIF( ISNULL( ClientFName),'',ClientFName) + ' ' + IIF( ISNULL( ClientLName),'',ClientLName)  , ClientCompany))   AS  Name " & _
                        "," & 2 & " AS DepositorType " & _
                        "FROM Client " & _
                        "WHERE Status = 'Active'"

                    ' UNION ALL keeps duplicates, so an ID present in both Client and Employee
                    ' appears twice, told apart only by DepositorType.
                    ls_SQLString = ls_SQLString & " UNION ALL "
                    '2.All active non sub employees
                    ls_SQLString = ls_SQLString & "SELECT EmployeeID AS DepositorID " & _
                        ",IIF( IIF(  IsNULL(EmpCompany),IIF( ISNULL( EmpFName),'',EmpFName) + ' ' + IIF( ISNULL( EmpLName),'',EmpLName)  , EmpCompany)=' ',EmployeeID , IIF(  IsNULL(EmpCompany),IIF( ISNULL( EmpFName),'',EmpFName) + ' ' + IIF( ISNULL( EmpLName),'',EmpLName)  , EmpCompany))   AS  Name" & _
                        "," & 1 & " AS DepositorType " & _
                        "FROM Employee " & _
                        "WHERE isSUB = 0 AND Status = 'Active'"

                    ls_SQLString = ls_SQLString & " UNION ALL "
                    '3.All active sub employees
                    ls_SQLString = ls_SQLString & "SELECT EmployeeID AS DepositorID " & _
                        ",IIF( IIF(  IsNULL(EmpCompany),IIF( ISNULL( EmpFName),'',EmpFName) + ' ' + IIF( ISNULL( EmpLName),'',EmpLName)  , EmpCompany)=' ',EmployeeID , IIF(  IsNULL(EmpCompany),IIF( ISNULL( EmpFName),'',EmpFName) + ' ' + IIF( ISNULL( EmpLName),'',EmpLName)  , EmpCompany))   AS  Name" & _
                        "," & 0 & " AS DepositorType " & _
                        "FROM Employee " & _
                        "WHERE isSUB <> 0 AND Status = 'Active'"

                    ls_SQLString = ls_SQLString & ";"
                Case Else
                    'Depositors can be clients or employees
                    '1.All active clients
                    ls_SQLString = ls_SQLString & "SELECT ClientID AS DepositorID " & _
                        ", CASE WHEN ISNull(ClientCompany,ISNull(ClientFName,'') + ' ' + ISNull(ClientLName,''))=' ' THEN ClientID ELSE ISNull(ClientCompany,ISNull(ClientFName,'') + ' ' + ISNull(ClientLName,'')) END  AS Name" & _
                        "," & 2 & " AS DepositorType " & _
                        "FROM Client " & _
                        "WHERE Status = 'Active'"

                    ls_SQLString = ls_SQLString & " UNION ALL "
                    '2.All active non sub employees
                    ls_SQLString = ls_SQLString & "SELECT EmployeeID AS DepositorID " & _
                        ",CASE WHEN ISNull(EmpCompany,ISNull(EMPFName,'') + ' ' + ISNull(EMPLName,''))=' ' THEN EMPloyeeID ELSE ISNull(EmpCompany,ISNull(EMPFName,'') + ' ' + ISNull(EMPLName,'')) END  AS Name" & _
                        "," & 1 & " AS DepositorType " & _
                        "FROM Employee " & _
                        "WHERE isSUB = 0 AND Status = 'Active'"

                    ls_SQLString = ls_SQLString & " UNION ALL "
                    '3.All active sub employees
                    ls_SQLString = ls_SQLString & "SELECT EmployeeID AS DepositorID " & _
                        ", CASE WHEN ISNull(EmpCompany,ISNull(EMPFName,'') + ' ' + ISNull(EMPLName,''))=' ' THEN EMPloyeeID ELSE ISNull(EmpCompany,ISNull(EMPFName,'') + ' ' + ISNull(EMPLName,'')) END AS Name" & _
                        "," & 0 & " AS DepositorType " & _
                        "FROM Employee " & _
                        "WHERE isSUB <> 0 AND Status = 'Active'"

                    ls_SQLString = ls_SQLString & ";"
            End Select

            ' The first row is preselected so the combo has a selection whenever the query returns
            ' data.
            ldt_Tables = gf_GetDataTable(ls_SQLString, cnGlobal)
            'attach data source
            cmbGridDepositor.DataSource = ldt_Tables

            If cmbGridDepositor.Rows.Count > 0 Then
                cmbGridDepositor.SelectedRow = cmbGridDepositor.Rows(0)
            End If

        Catch lst_Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the account dropdown used by the grid's rows with every account whose AccountTypeID is
    ''' not 0, displayed as "ID . Name". The currently selected bank account is excluded, so a line
    ''' cannot be deposited from the account it is deposited into.
    ''' </summary>
    Private Sub fp_fillAccountComboGrid()
        Try
            Dim ldt_Tables As DataTable
            Dim ls_SQLString As String
            Dim lst_Exception As Exception

            ls_SQLString = "SELECT AccountID, AccountID + ' . ' + AccountName AS Account,IsInActive FROM AccountList"

            ls_SQLString = ls_SQLString & " WHERE AccountTypeID <> 0 "

            ' The exclusion reflects the bank account selected at the time of the call. Quotes are
            ' doubled for the SQL literal, so an ID O'X becomes 'O''X'.
            If Not cmbBankAccount.SelectedRow Is Nothing Then
                ls_SQLString += " AND AccountID <> '" & Replace(cmbBankAccount.SelectedRow.Cells("AccountID").Value & "", "'", "''") & "'"
            End If

            ls_SQLString = ls_SQLString & ";"

            ldt_Tables = gf_GetDataTable(ls_SQLString, cnGlobal)
            cmbGridAccounts.DisplayMember = "Account"
            cmbGridAccounts.ValueMember = "AccountID"

            cmbGridAccounts.DataSource = ldt_Tables

            If cmbGridAccounts.Rows.Count > 0 Then
                cmbGridAccounts.SelectedRow = cmbGridAccounts.Rows(0)
            End If

            '@Set Filter was apply on Account Column
            cmbGridAccounts.Rows.ColumnFilters("AccountID").ClearFilterConditions()
            ' The undeposited-funds account is hidden by a dropdown filter rather than by the SQL,
            ' so its row stays in the bound table. Clearing first keeps repeated calls from
            ' stacking conditions.
            cmbGridAccounts.Rows.ColumnFilters("AccountID").FilterConditions.Add(FilterComparisionOperator.NotEquals, cUnDepositedFundAccount)

        Catch lst_Exception As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the deposit shown on the form. An existing header is reused and edited, and missing
    ''' header or detail rows are created with new GUIDs. Adapter updates run only when at least one
    ''' grid row is selected.
    ''' </summary>
    Private Sub fp_SaveDeposit()
        Dim strTransactionID, strNewID As String
        Dim ldrCurrentRow As DataRow
        Dim ldr_Deposit() As DataRow
        Dim lt_Table As DataTable
        Dim lcur_Amount As Double
        Dim i As Integer
        Try

            If gridUnDepositedPayments.Rows.Count = 0 Then
                MessageBox.Show("Blank transaction cannot be recorded.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If cmbBankAccount.SelectedRow Is Nothing Then
                MessageBox.Show("Please specify account for which you want to deposit funds.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf dtpDepositDate.Value Is Nothing OrElse Not IsDate(dtpDepositDate.Value) Then
                MessageBox.Show("Please specify date before fund deposit.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Ends any open cell edit and pushes it into the bound table so the total and row
            ' lists below see it. If UpdateData throws, the save stops silently.
            gridUnDepositedPayments.PerformAction(UltraGridAction.ExitEditMode)
            lt_Table = New DataTable
            Try
                gridUnDepositedPayments.UpdateData()
            Catch lst_Exception As Exception
                Exit Sub
            End Try

            ' Compute returns DBNull when no row has SEL=1. & "" turns that into "", and Val("")
            ' is 0, so the label then shows zero. Example: selected amounts of 100 and 25.5 give
            ' 125.5, formatted in the current culture's currency.
            lblDepositTotal.Text = Val(fdt_GridDepositsDataSource.Compute("SUM(PayAmt)", "SEL=1") & "").ToString("c")

            ' Deleted rows only expose their Original values. Each deleted grid row that carried
            ' saved IDs has its matching DepositDetails and APTransactionDetails rows deleted, so
            ' the adapters issue deletes.
            ldr_Deposit = fdt_GridDepositsDataSource.Select(Nothing, Nothing, DataViewRowState.Deleted)
            If ldr_Deposit.Length > 0 Then
                Try
                    Dim lrowDeleteMe As DataRow
                    For Each lrowDeleteMe In ldr_Deposit
                        If lrowDeleteMe("DepositDetailTransactionID", DataRowVersion.Original).ToString & "" <> "" Then
                            ldrCurrentRow = fds_APDeposit.Tables("DepositDetails").Select("DepositDetailTransactionID = '" & lrowDeleteMe("DepositDetailTransactionID", DataRowVersion.Original).ToString & "'")(0)
                            ldrCurrentRow.Delete()
                        End If
                        If lrowDeleteMe("APTransDetailID", DataRowVersion.Original).ToString & "" <> "" Then
                            ldrCurrentRow = fds_APDeposit.Tables("APTransactionDetails").Select("APTransDetailID = '" & lrowDeleteMe("APTransDetailID", DataRowVersion.Original).ToString & "'")(0)
                            ldrCurrentRow.Delete()
                        End If
                    Next

                Catch lst_Exception As Exception

                End Try
            End If
            lt_Table = gridUnDepositedPayments.DataSource

            ' Only rows with a nonzero SEL become deposit lines. With none, the whole block below
            ' is skipped, and no adapter Update or log entry happens.
            ldr_Deposit = lt_Table.Select("SEL <> 0")

            If ldr_Deposit.Length > 0 Then
                ' This GUID is kept only for a new deposit; an existing header row supplies its
                ' own APTransactionID.
                strTransactionID = Guid.NewGuid.ToString

                ' The dataset holds at most one transaction header; when one is loaded, it is
                ' edited in place.
                If fds_APDeposit.Tables("APTransactionTable").Rows.Count > 0 Then
                    ldrCurrentRow = fds_APDeposit.Tables("APTransactionTable").Rows(0)
                    strTransactionID = ldrCurrentRow.Item("APTransactionID").ToString
                    ldrCurrentRow.BeginEdit()
                Else
                    ldrCurrentRow = fds_APDeposit.Tables("APTransactionTable").NewRow
                    ldrCurrentRow.BeginEdit()

                    ldrCurrentRow("APTransactionID") = strTransactionID
                    ldrCurrentRow("TransactionType") = TransactionType.Deposit
                    ldrCurrentRow("CreatedOn") = Date.UtcNow
                End If

                ldrCurrentRow("TransactionDate") = dtpDepositDate.Value
                ldrCurrentRow("TransactionMemo") = txtMemo.Text
                ldrCurrentRow("LastUpdated") = Date.UtcNow
                ldrCurrentRow("LastUpdatedBy") = gs_UserID
                ldrCurrentRow("ParentAccountID") = cmbBankAccount.Value
                ' The stored amount is the label's currency text converted back, so the
                ' recomputation above must run first.
                ldrCurrentRow("TransactionAmount") = CDbl(lblDepositTotal.Text)
                ldrCurrentRow.EndEdit()

                ' NewRow rows stay Detached until added, while loaded rows are not, so only newly
                ' created rows are added. The same pattern follows each edit below.
                If ldrCurrentRow.RowState = DataRowState.Detached Then
                    fds_APDeposit.Tables("APTransactionTable").Rows.Add(ldrCurrentRow)
                End If
                ldrCurrentRow = Nothing

                'save root entry for deposit class
                If fds_APDeposit.Tables("APTransactionDetails").Rows.Count > 0 Then
                    ' When detail rows exist, the parent entry is found by its JRNL_PARENT_ENTRY
                    ' type; it debits the bank account for the full deposit total.
                    ldrCurrentRow = fds_APDeposit.Tables("APTransactionDetails").Select("TransactionType = " & TransactionType.JRNL_PARENT_ENTRY)(0)
                    ldrCurrentRow.BeginEdit()
                Else
                    ldrCurrentRow = fds_APDeposit.Tables("APTransactionDetails").NewRow
                    ldrCurrentRow.BeginEdit()
                    ldrCurrentRow("APTransDetailID") = Guid.NewGuid.ToString
                    ldrCurrentRow("APTransactionID") = strTransactionID
                    ldrCurrentRow("CreatedOn") = Date.UtcNow

                    ldrCurrentRow("TransactionType") = TransactionType.JRNL_PARENT_ENTRY
                End If

                ldrCurrentRow("TransactionDate") = dtpDepositDate.Value
                ldrCurrentRow("DebitAccountID") = cmbBankAccount.Value
                ldrCurrentRow("ThisAccountID") = cmbBankAccount.Value 'split parent entry record account is bank account
                ldrCurrentRow("DebitAmount") = CDbl(lblDepositTotal.Text)
                ldrCurrentRow("LastUpdated") = Date.UtcNow
                ldrCurrentRow("LastUpdatedBy") = gs_UserID
                ldrCurrentRow.EndEdit()
                If ldrCurrentRow.RowState = DataRowState.Detached Then
                    fds_APDeposit.Tables("APTransactionDetails").Rows.Add(ldrCurrentRow)
                End If

                ' As with the transaction ID, a loaded Deposit row keeps its own
                ' DepositTransactionID; the detail rows below link to whichever ID is in use.
                Dim strDepositID As String = Guid.NewGuid.ToString
                ldrCurrentRow = Nothing
                If fds_APDeposit.Tables("Deposit").Rows.Count > 0 Then
                    ldrCurrentRow = fds_APDeposit.Tables("Deposit").Rows(0)
                    strDepositID = ldrCurrentRow.Item("DepositTransactionID").ToString
                    ldrCurrentRow.BeginEdit()
                Else
                    ldrCurrentRow = fds_APDeposit.Tables("Deposit").NewRow
                    ldrCurrentRow.BeginEdit()
                    ldrCurrentRow("DepositTransactionID") = strDepositID
                    ldrCurrentRow("APTransactionID") = strTransactionID
                    ldrCurrentRow("CreatedOn") = Date.UtcNow
                End If

                ldrCurrentRow("TransactionDate") = dtpDepositDate.Value
                ldrCurrentRow("DepositToAccountID") = cmbBankAccount.Value
                ldrCurrentRow("TransactionMemo") = txtMemo.Text
                ldrCurrentRow("DepositTotal") = CDbl(lblDepositTotal.Text)
                ldrCurrentRow("LastUpdated") = Date.UtcNow
                ldrCurrentRow("LastUpdatedBy") = gs_UserID
                ldrCurrentRow.EndEdit()
                If ldrCurrentRow.RowState = DataRowState.Detached Then
                    fds_APDeposit.Tables("Deposit").Rows.Add(ldrCurrentRow)
                End If

                Dim strAPTransDetailID, strDepositDetailID As String
                Dim ldr_CheckDetails As DataRow()

                ' For each selected line, one APTransactionDetails credit row and one
                ' DepositDetails row are written. New pairs are linked through strAPTransDetailID.
                For i = 0 To ldr_Deposit.Length - 1
                    strAPTransDetailID = Guid.NewGuid.ToString

                    ldrCurrentRow = Nothing
                    ldr_CheckDetails = Nothing
                    ' An empty APTransDetailID means the grid line was never saved, so a new
                    ' credit row is created.
                    If ldr_Deposit(i)("APTransDetailID").ToString & "" <> "" Then
                        ldr_CheckDetails = fds_APDeposit.Tables("APTransactionDetails").Select("APTransDetailID = '" & ldr_Deposit(i)("APTransDetailID").ToString & "'")
                    End If

                    If Not ldr_CheckDetails Is Nothing AndAlso ldr_CheckDetails.Length > 0 Then
                        ldrCurrentRow = ldr_CheckDetails(0)
                        ldrCurrentRow.BeginEdit()
                    Else
                        ldrCurrentRow = fds_APDeposit.Tables("APTransactionDetails").NewRow
                        ldrCurrentRow.BeginEdit()

                        ldrCurrentRow("APTransDetailID") = strAPTransDetailID
                        ldrCurrentRow("APTransactionID") = strTransactionID
                        ldrCurrentRow("CreatedOn") = Date.UtcNow
                        ldrCurrentRow("TransactionType") = TransactionType.Deposit
                    End If
                    ' Lines with a PayID are received payments held in the undeposited-funds
                    ' account, so the credit comes out of that account. Other lines are credited
                    ' to their own FromAccount.
                    If ldr_Deposit(i)("PayID").ToString <> "" Then
                        ldrCurrentRow("CreditAccountID") = cUnDepositedFundAccount
                        ldrCurrentRow("ThisAccountID") = cUnDepositedFundAccount
                    Else
                        ldrCurrentRow("CreditAccountID") = ldr_Deposit(i)("FromAccount")
                        ldrCurrentRow("ThisAccountID") = ldr_Deposit(i)("FromAccount")
                    End If

                    ldrCurrentRow("TransactionDate") = dtpDepositDate.Value
                    ldrCurrentRow("CreditAmount") = ldr_Deposit(i)("PayAmt")
                    ldrCurrentRow("Ref") = ldr_Deposit(i)("Pay Ref")
                    ldrCurrentRow("PayeeType") = ldr_Deposit(i)("DepositorType")
                    ldrCurrentRow("PayeeID") = ldr_Deposit(i)("DepositorID")
                    ldrCurrentRow("LastUpdated") = Date.UtcNow
                    ldrCurrentRow("LastUpdatedBy") = gs_UserID
                    ldrCurrentRow.EndEdit()
                    If ldrCurrentRow.RowState = DataRowState.Detached Then
                        fds_APDeposit.Tables("APTransactionDetails").Rows.Add(ldrCurrentRow)
                    End If

                    ldrCurrentRow = Nothing
                    ldr_CheckDetails = Nothing
                    ' An empty DepositDetailTransactionID matches nothing, so a new row is made.
                    ' After the loop, this array holds the last line's lookup, and the log entry
                    ' below uses it.
                    ldr_CheckDetails = fds_APDeposit.Tables("DepositDetails").Select("DepositDetailTransactionID = '" & ldr_Deposit(i)("DepositDetailTransactionID").ToString & "'")

                    If ldr_CheckDetails.Length > 0 Then
                        ldrCurrentRow = ldr_CheckDetails(0)
                        ldrCurrentRow.BeginEdit()
                    Else
                        ldrCurrentRow = fds_APDeposit.Tables("DepositDetails").NewRow

                        strDepositDetailID = Guid.NewGuid.ToString

                        ldrCurrentRow.BeginEdit()
                        ldrCurrentRow("DepositDetailTransactionID") = strDepositDetailID
                        ldrCurrentRow("DepositTransactionID") = strDepositID
                        ldrCurrentRow("CreatedOn") = Date.UtcNow
                        ldrCurrentRow("APTransDetailID") = strAPTransDetailID
                    End If
                    ldrCurrentRow("TransactionDate") = dtpDepositDate.Value
                    ldrCurrentRow("DepositFromAccountID") = ldr_Deposit(i)("FromAccount")
                    ldrCurrentRow("PaymentMethod") = ff_ReturnPayValue(ldr_Deposit(i)("Pay Method") & "")
                    ldrCurrentRow("PayRef") = ldr_Deposit(i)("Pay Ref")

                    ldrCurrentRow("Amount") = ldr_Deposit(i)("PayAmt")
                    ldrCurrentRow("DepositorID") = ldr_Deposit(i)("DepositorID")
                    ldrCurrentRow("DepositorType") = ldr_Deposit(i)("DepositorType")
                    ldrCurrentRow("TransactionMemo") = DBNull.Value
                    ldrCurrentRow("LastUpdated") = Date.UtcNow
                    ldrCurrentRow("LastUpdatedBy") = gs_UserID
                    ldrCurrentRow("PayID") = ldr_Deposit(i)("PayID")

                    ldrCurrentRow.EndEdit()
                    If ldrCurrentRow.RowState = DataRowState.Detached Then
                        fds_APDeposit.Tables("DepositDetails").Rows.Add(ldrCurrentRow)
                    End If

                Next

                'All related checks recterived related to given pay item should be reconciled in case of bill pay cheque
                Dim lbl_FoundDiscrepancy As Boolean
                Dim ldt_FoundDiscrepancies As New DataTable

                Try
                    ' The reconciliation check runs only for a transaction that already exists
                    ' (header not Added). If discrepancies are returned and the flag is false,
                    ' each one is applied. If the flag is true, the method exits before any
                    ' adapter update, leaving the dataset edits pending. Errors here are swallowed
                    ' and the save continues.
                    If fds_APDeposit.Tables("APTransactionTable").Rows(0).RowState <> DataRowState.Added Then
                        ldt_FoundDiscrepancies = gf_CheckAndUpdateSplitEntryRenconciliation(fds_APDeposit.Tables("APTransactionDetails"), lbl_FoundDiscrepancy, strTransactionID)

                        If ldt_FoundDiscrepancies.Rows.Count > 0 AndAlso lbl_FoundDiscrepancy = False Then
                            For Each ldr_RowCheckDiscrepancy As DataRow In ldt_FoundDiscrepancies.Rows
                                gp_UpdateReconDiscrepancy(ldr_RowCheckDiscrepancy.Item("ReconID").ToString, ldr_RowCheckDiscrepancy.Item("ChangeType"), ldr_RowCheckDiscrepancy.Item("APDetailID").ToString, ldr_RowCheckDiscrepancy.Item("NewAmount"), ldr_RowCheckDiscrepancy.Item("OriginalAmount"))
                            Next
                        ElseIf lbl_FoundDiscrepancy Then
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception

                Finally
                    ' Finally also runs on the Exit Sub above, so the discrepancy table is always
                    ' disposed.
                    ldt_FoundDiscrepancies.Dispose()
                End Try


                ' Each Update sends the inserts, updates and deletes pending on one table, in this
                ' order: Deposit, header, transaction details, deposit details. An exception in
                ' any of them jumps to the outer handler, and the form is not reset.
                fda_Deposit.Update(fds_APDeposit, "Deposit")
                fda_APTransactionTable.Update(fds_APDeposit, "APTransactionTable")
                fda_APTransactionDetail.Update(fds_APDeposit, "APTransactionDetails")
                fda_DepositDetails.Update(fds_APDeposit, "DepositDetails")
                ' "Modify" is logged when the last line matched an existing DepositDetails row,
                ' otherwise "New". Fields are joined with "~", Chr(246), "~".
                If ldr_CheckDetails.Length > 0 Then
                    WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Make Deposits~" & Chr(246) & "~" & "Modify" & "~" & Chr(246) & "~" & "Account " & " : " & cmbBankAccount.Value)
                Else
                    WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Make Deposits~" & Chr(246) & "~" & "New" & "~" & Chr(246) & "~" & "Account " & " : " & cmbBankAccount.Value)
                End If
                ' This is reached only after all four updates succeed.
                fp_NewDeposit()

            End If
        Catch lst_Exception As Exception
            gp_ExceptionHandler(lst_Exception, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid's own delete prompt with a Yes/No box. On Yes, the amounts of the selected
    ''' rows are taken off the displayed total. Example: with a total of 125.50, deleting a selected
    ''' row of 25.50 leaves 100.00.
    ''' </summary>
    Private Sub gridUnDepositedPayments_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridUnDepositedPayments.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        If MessageBox.Show(My.Resources.DeleteRows, My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If

        Dim lcur_Amount As Double
        ' The running total is read back from the label's currency text rather than recomputed
        ' from the table.
        lcur_Amount = CDbl(lblDepositTotal.Text)
        For i As Integer = 0 To gridUnDepositedPayments.Selected.Rows.Count - 1
            ' Rows with no amount are skipped, and rows whose SEL is not 1 were never in the
            ' total, so neither changes it.
            If gridUnDepositedPayments.Selected.Rows(i).Cells("PayAmt").Value Is System.DBNull.Value Then
                Continue For
            End If

            If gridUnDepositedPayments.Selected.Rows(i).Cells("SEL").Value = 1 Then
                lcur_Amount -= gridUnDepositedPayments.Selected.Rows(i).Cells("PayAmt").Value
            End If
        Next
        lblDepositTotal.Text = lcur_Amount.ToString("c")

    End Sub
End Class
