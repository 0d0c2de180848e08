Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Accounting helpers: account balances from the ledger (each APTransactionDetails line books its
''' Debit- or CreditAmount on ThisAccountID, and each payment received that a deposit can take is
''' a debit of undeposited funds; a balance is debits less credits), the kind of an account,
''' deposit accounts, registers and the reconciliations a changed transaction touches.
''' </summary>
Module mdlAP

#Region "Balances"
    ''' <summary>
    ''' The ledger: AccountID, TransactionDate, TransactionType (the transaction's; 0 for a payment),
    ''' Ref, PayeeID, Memo, DebitAmount, CreditAmount, CreatedOn. A payment received (by a method a deposit
    ''' takes, not legacy, not deposited straight to a bank) is a debit of undeposited funds, which
    ''' its deposit credits again; it keeps no time of entry (CreatedOn is empty).
    ''' </summary>
    Private Function ff_LedgerSQL() As String
        Return "SELECT APTransactionDetails.ThisAccountID AS AccountID, APTransactionDetails.TransactionDate AS TransactionDate, APTransactionTable.TransactionType AS TransactionType, " &
               "APTransactionDetails.Ref AS Ref, APTransactionDetails.PayeeID AS PayeeID, IIF(APTransactionDetails.TransactionMemo IS NULL, APTransactionTable.TransactionMemo, APTransactionDetails.TransactionMemo) AS Memo, " &
               "APTransactionDetails.DebitAmount AS DebitAmount, APTransactionDetails.CreditAmount AS CreditAmount, APTransactionDetails.CreatedOn AS CreatedOn FROM APTransactionDetails LEFT JOIN APTransactionTable ON APTransactionDetails.APTransactionID = APTransactionTable.APTransactionID " &
               "WHERE APTransactionDetails.ThisAccountID IS NOT NULL UNION ALL " &
               "SELECT '" & cUnDepositedFundAccount & "', PayDate, 0, PayRef, ClientID, PayMemo, PayAmt, NULL, NULL FROM Payment " &
               "WHERE PayMethod IN ('1','2','7','8','9','5','12','13','14') AND (IsLegacy IS NULL OR IsLegacy=0) AND APTransactionID IS NULL"
    End Function

    ''' <summary>The lines booked on one account, oldest first: by date, then in the order entered (a day's payments, which keep no time of entry, first).</summary>
    Friend Function gf_AccountLedger(ByVal psAccountID As String) As DataTable
        Dim ldt As New DataTable
        Using lda As New OleDbDataAdapter("SELECT * FROM (" & ff_LedgerSQL() & ") WHERE AccountID = ? ORDER BY TransactionDate, CreatedOn", gf_Connection(Nothing))
            lda.SelectCommand.Parameters.AddWithValue("?", If(psAccountID, ""))
            lda.Fill(ldt)
        End Using
        Return ldt
    End Function

    ''' <summary>Every account's balance: columns AccountID and Balance (debits less credits).</summary>
    Public Function gf_AccountBalanceDataTable() As DataTable
        Return gf_GetDataTable("SELECT AccountID, SUM(IIF(DebitAmount IS NULL, 0, DebitAmount)) - SUM(IIF(CreditAmount IS NULL, 0, CreditAmount)) AS Balance " &
                               "FROM (" & ff_LedgerSQL() & ") GROUP BY AccountID", Nothing)
    End Function

    ''' <summary>One account's balance (debits less credits).</summary>
    Public Function gf_AccountBalance(ByVal pAccountID As Object) As Double
        If pAccountID Is Nothing OrElse IsDBNull(pAccountID) OrElse CStr(pAccountID) = "" Then Return 0
        Using lcmd As New OleDbCommand("SELECT SUM(IIF(DebitAmount IS NULL, 0, DebitAmount)) - SUM(IIF(CreditAmount IS NULL, 0, CreditAmount)) FROM (" & ff_LedgerSQL() & ") WHERE AccountID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", CStr(pAccountID))
            Return Val(lcmd.ExecuteScalar() & "")
        End Using
    End Function

    ''' <summary>The balance of a bank account.</summary>
    Public Function gf_GetBankBalance(ByVal pAccountID As Object) As Double
        Return gf_AccountBalance(pAccountID)
    End Function

    ''' <summary>Fills a combo with the accounts money can be deposited to (bank and other current asset: types 2 and 12, but not the undeposited funds a deposit empties).</summary>
    Public Sub gp_fillDepositAccountCombo(ByVal pCombo As Infragistics.Win.UltraWinGrid.UltraCombo)
        pCombo.DataSource = gf_GetDataTable("SELECT AccountID, AccountID + ' . ' + AccountName AS Account, AccountTypeID FROM AccountList " &
                                            "WHERE (AccountTypeID = 2 OR AccountTypeID = 12) AND IsInActive = 0 AND AccountID <> '" & cUnDepositedFundAccount & "' ORDER BY AccountID", Nothing)
        pCombo.ValueMember = "AccountID"
        pCombo.DisplayMember = "Account"
    End Sub
#End Region

#Region "Payables"
    ''' <summary>
    ''' Posts one payables transaction under pgID (a bill, a check or a bill payment), replacing
    ''' what was posted under it before: its header in APTransactionTable, one debit per line of
    ''' pdtLines (AccountID, Amount, Memo, and Ref when it has one) that has an account and an
    ''' amount, and the credit of their total to psCreditAccount (payables for a bill, due on
    ''' pdDue; the bank for a check or a payment). piPayeeType: 0 vendor, 1 employee, 2 client.
    ''' Returns the total.
    ''' </summary>
    Friend Function gf_PostAPTransaction(ByVal pgID As Guid, ByVal piType As TransactionType, ByVal pdDate As Date, ByVal pdDue As Object, ByVal psCreditAccount As String,
                                         ByVal piPayeeType As Integer, ByVal psPayeeID As String, ByVal psRef As String, ByVal psCheckID As String, ByVal psMemo As String, ByVal pdtLines As DataTable) As Decimal
        clsScreenData.gf_Execute("DELETE FROM APTransactionDetails WHERE APTransactionID = ?", pgID)
        clsScreenData.gf_Execute("DELETE FROM APTransactionTable WHERE APTransactionID = ?", pgID)
        Dim ld_Total As Decimal = 0D
        For Each lRow As DataRow In pdtLines.Select()
            If lRow("AccountID") & "" = "" OrElse Val(lRow("Amount") & "") = 0 Then Continue For
            ld_Total += CDec(lRow("Amount"))
            lp_InsertDetail(pgID, piType, pdDate, DBNull.Value, lRow("AccountID") & "", True, CDec(lRow("Amount")), piPayeeType, psPayeeID,
                            If(pdtLines.Columns.Contains("Ref"), lRow("Ref"), psRef), lRow("Memo"))
        Next
        lp_InsertDetail(pgID, TransactionType.JRNL_PARENT_ENTRY, pdDate, If(pdDue, DBNull.Value), psCreditAccount, False, ld_Total, piPayeeType, psPayeeID, psRef, psMemo)
        LanteVo.BQTimeEntry.TEData.InsertRow(cnGlobal, "APTransactionTable", New Dictionary(Of String, Object) From {
            {"APTransactionID", pgID}, {"TransactionType", CInt(piType)}, {"TransactionDate", pdDate.Date}, {"ParentAccountID", psCreditAccount},
            {"PayeeType", piPayeeType}, {"PayeeID", psPayeeID}, {"Ref", psRef}, {"CheckID", psCheckID}, {"TransactionAmount", ld_Total},
            {"TransactionMemo", psMemo}, {"CreatedOn", Date.UtcNow}, {"LastUpdated", Date.UtcNow}, {"LastUpdatedBy", gs_UserID}})
        Return ld_Total
    End Function

    Private Sub lp_InsertDetail(ByVal pgID As Guid, ByVal piType As TransactionType, ByVal pdDate As Date, ByVal pdDue As Object, ByVal psAccount As String, ByVal pbDebit As Boolean,
                                ByVal pdAmount As Decimal, ByVal piPayeeType As Integer, ByVal psPayeeID As String, ByVal pRef As Object, ByVal pMemo As Object)
        LanteVo.BQTimeEntry.TEData.InsertRow(cnGlobal, "APTransactionDetails", New Dictionary(Of String, Object) From {
            {"APTransDetailID", Guid.NewGuid}, {"APTransactionID", pgID}, {"TransactionType", CInt(piType)}, {"TransactionDate", pdDate.Date}, {"DueDate", pdDue},
            {"ThisAccountID", psAccount}, {If(pbDebit, "DebitAccountID", "CreditAccountID"), psAccount}, {If(pbDebit, "DebitAmount", "CreditAmount"), pdAmount},
            {"PayeeType", piPayeeType}, {"PayeeID", psPayeeID}, {"Ref", pRef}, {"TransactionMemo", pMemo}, {"IsCleared", 0},
            {"CreatedOn", Date.UtcNow}, {"LastUpdated", Date.UtcNow}, {"LastUpdatedBy", gs_UserID}})
    End Sub

    ''' <summary>Posts a bill (its VendorBill row) with its lines to payables under its BillID, due on its due date; returns its amount.</summary>
    Friend Function gf_PostBill(ByVal pBill As DataRow, ByVal pdtLines As DataTable) As Decimal
        Return gf_PostAPTransaction(CType(pBill("BillID"), Guid), TransactionType.Bill, CDate(pBill("BillDate")), pBill("BillDueDate"), cAccountsPayable,
                                    0, pBill("VendorID") & "", pBill("BillNumber") & "", Nothing, "Bill " & pBill("BillNumber"), pdtLines)
    End Function

    ''' <summary>The payables transactions of bills that are no longer in VendorBill are taken out of the books.</summary>
    Friend Sub gp_RemoveDeletedBills()
        Const ls_Gone As String = "SELECT APTransactionID FROM APTransactionTable WHERE TransactionType = ? AND APTransactionID NOT IN (SELECT BillID FROM VendorBill)"
        clsScreenData.gf_Execute("DELETE FROM APTransactionDetails WHERE APTransactionID IN (" & ls_Gone & ")", CInt(TransactionType.Bill))
        clsScreenData.gf_Execute("DELETE FROM APTransactionTable WHERE APTransactionID IN (" & ls_Gone & ")", CInt(TransactionType.Bill))
    End Sub

    ''' <summary>The lines a payables transaction debits: AccountID, Amount, Memo (a new, empty table for a new one).</summary>
    Friend Function gf_APLines(ByVal pgID As Guid) As DataTable
        Return clsScreenData.gf_Query("SELECT ThisAccountID AS AccountID, DebitAmount AS Amount, TransactionMemo AS Memo FROM APTransactionDetails " &
                                      "WHERE APTransactionID = ? AND DebitAmount IS NOT NULL ORDER BY CreatedOn", pgID)
    End Function
#End Region

#Region "Kinds of accounts"
    Private Function ff_AccountType(ByVal psAccountID As String, ByRef pbExcludedFromBS As Boolean) As String
        Using lcmd As New OleDbCommand("SELECT AccountTypeList.AccountTypeName, AccountTypeList.ExcludeFromBalanceSheet FROM AccountList INNER JOIN AccountTypeList ON AccountList.AccountTypeID = AccountTypeList.AccountTypeID WHERE AccountList.AccountID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", If(psAccountID, ""))
            Using lrd As OleDbDataReader = lcmd.ExecuteReader
                If Not lrd.Read Then Return ""
                pbExcludedFromBS = Not IsDBNull(lrd(1)) AndAlso CDbl(lrd(1)) <> 0
                Return lrd(0) & ""
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Whether an account (psAccountID), or an account type when pbByTypeName (its name in
    ''' psTypeName), belongs on the balance sheet; psTypeName receives the account's type name.
    ''' </summary>
    Public Function gf_IsBalanceSheetAccount(ByRef psTypeName As String, ByVal pbByTypeName As Boolean, ByVal psAccountID As String) As Boolean
        Dim lb_Excluded As Boolean
        If pbByTypeName Then
            Using lcmd As New OleDbCommand("SELECT ExcludeFromBalanceSheet FROM AccountTypeList WHERE AccountTypeName = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", If(psTypeName, ""))
                Dim lo As Object = lcmd.ExecuteScalar()
                If lo Is Nothing Then Return False
                Return IsDBNull(lo) OrElse CDbl(lo) = 0
            End Using
        End If
        psTypeName = ff_AccountType(psAccountID, lb_Excluded)
        Return psTypeName <> "" AndAlso Not lb_Excluded
    End Function

    ''' <summary>"CREDIT" for accounts that grow by credits (payables, liabilities, credit cards, equity, income), else "DEBIT"; psTypeName receives the type name.</summary>
    Public Function gf_IsCreditOrDebitAccount(ByRef psTypeName As String, ByVal pbByTypeName As Boolean, ByVal psAccountID As String) As String
        Dim lb_Excluded As Boolean
        If Not pbByTypeName Then psTypeName = ff_AccountType(psAccountID, lb_Excluded)
        Dim ls As String = If(psTypeName, "").ToUpper
        For Each ls_Credit As String In New String() {"PAYABLE", "LIABILITY", "CREDIT CARD", "EQUITY", "INCOME", "LOAN"}
            If ls.Contains(ls_Credit) Then Return "CREDIT"
        Next
        Return "DEBIT"
    End Function

    ''' <summary>
    ''' The transaction type of an entry against the account: on a bank account a credit to the
    ''' other side (psCredit "1") is a deposit and a debit (psDebit "1") a check; elsewhere a
    ''' journal entry. -1 when the account is unknown.
    ''' </summary>
    Public Function gf_GetTransactionType(ByVal psAccountID As String, ByVal psPayeeType As String, ByVal psPayeeID As String, ByVal psDebit As String, ByVal psCredit As String,
                                          ByVal pb1 As Boolean, ByVal pb2 As Boolean, ByVal pb3 As Boolean, ByVal pb4 As Boolean, ByVal ps5 As String) As Integer
        Dim lb_Excluded As Boolean
        Dim ls_Type As String = ff_AccountType(psAccountID, lb_Excluded)
        If ls_Type = "" Then Return -1
        If ls_Type.ToUpper.Contains("BANK") Then
            If psCredit = "1" Then Return TransactionType.Deposit
            If psDebit = "1" Then Return TransactionType.Check
        End If
        Return TransactionType.JournalEntry
    End Function

    ''' <summary>An account's level: 0 (piBase) at the top, one more than its parent's below it.</summary>
    Public Function gf_GetAccountLevel(ByVal psAccountID As String, ByVal pParentAccountID As Object, ByVal piBase As Integer) As Integer
        Dim ls_Parent As String = If(pParentAccountID Is Nothing OrElse IsDBNull(pParentAccountID), "", CStr(pParentAccountID).Trim)
        If ls_Parent = "" OrElse ls_Parent = psAccountID Then Return piBase
        Using lcmd As New OleDbCommand("SELECT AccountLevel FROM AccountList WHERE AccountID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", ls_Parent)
            Return CInt(Val(lcmd.ExecuteScalar() & "")) + 1
        End Using
    End Function

    ''' <summary>
    ''' The ORDER BY of account lists: by type, then by the first and second columns selected (the
    ''' account number and name; the chart of accounts' list selects the type's name first, then the
    ''' account; AccountTypeList's queries use the clause with "AccountList" replaced), the second
    ''' first when pbByName.
    ''' </summary>
    Public Function gf_SetAccountOrderBy(ByVal pbByName As Boolean, ByVal pbDescending As Boolean) As String
        Dim ls_Dir As String = If(pbDescending, " DESC", "")
        Return "AccountList.AccountTypeID" & ls_Dir & ", " & If(pbByName, "2", "1") & ls_Dir & ", " & If(pbByName, "1", "2") & ls_Dir
    End Function
#End Region

#Region "Registers and reconciliation"
    ''' <summary>Opens the account's register (as the Use Register menu does).</summary>
    Public Function gf_OpenJournal(ByVal psAccountTypeName As String, ByVal psAccountID As String) As Boolean
        Dim lf As New frmAccountRegister(psAccountID, psAccountTypeName)
        frmMain.DefInstance.fp_AssignParent(lf)
        lf.Show()
        Return True
    End Function

    ''' <summary>
    ''' The reconciled lines of a transaction that the changes in pdtDetails (its
    ''' APTransactionDetails rows) would alter: ReconID, ChangeType ("DELETED"/"MODIFIED"),
    ''' APDetailID, NewAmount, OriginalAmount. When a line belongs to a finished reconciliation
    ''' the user is asked first; pbStop is set when he declines.
    ''' </summary>
    Public Function gf_CheckAndUpdateSplitEntryRenconciliation(ByVal pdtDetails As DataTable, ByRef pbStop As Boolean, ByVal psTransactionID As String) As DataTable
        Dim ldt As New DataTable
        ldt.Columns.Add("ReconID") : ldt.Columns.Add("ChangeType") : ldt.Columns.Add("APDetailID")
        ldt.Columns.Add("NewAmount", GetType(Double)) : ldt.Columns.Add("OriginalAmount", GetType(Double))
        pbStop = False
        Dim lb_Final As Boolean = False
        For Each lRow As DataRow In pdtDetails.Rows
            If lRow.RowState <> DataRowState.Deleted AndAlso lRow.RowState <> DataRowState.Modified Then Continue For
            If Not lRow.HasVersion(DataRowVersion.Original) Then Continue For
            If psTransactionID <> "" AndAlso ff_Guid(lRow("APTransactionID", DataRowVersion.Original)) <> ff_Guid(psTransactionID) Then Continue For
            Dim lo_Recon As Object = lRow("ReconID", DataRowVersion.Original)
            If IsDBNull(lo_Recon) OrElse lo_Recon.ToString = "" Then Continue For
            Dim ld_Old As Double = ff_Amount(lRow, DataRowVersion.Original)
            Dim ld_New As Double = If(lRow.RowState = DataRowState.Deleted, 0, ff_Amount(lRow, DataRowVersion.Current))
            If lRow.RowState = DataRowState.Modified AndAlso ld_New = ld_Old Then Continue For
            ldt.Rows.Add(ff_Guid(lo_Recon), If(lRow.RowState = DataRowState.Deleted, "DELETED", "MODIFIED"), ff_Guid(lRow("APTransDetailID", DataRowVersion.Original)), ld_New, ld_Old)
            Using lcmd As New OleDbCommand("SELECT IsDraftRecon FROM Reconciliation WHERE ReconID = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", New Guid(ff_Guid(lo_Recon)))
                Dim ls As String = lcmd.ExecuteScalar() & ""
                If ls <> "" AndAlso ls <> "-1" AndAlso ls.ToUpper <> "TRUE" AndAlso ls <> "1" Then lb_Final = True
            End Using
        Next
        If lb_Final AndAlso MessageBox.Show("This transaction is part of a finished reconciliation. Changing it will change that reconciliation. Continue?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then pbStop = True
        Return ldt
    End Function

    Private Function ff_Guid(ByVal pValue As Object) As String
        Return If(pValue Is Nothing OrElse IsDBNull(pValue), "", pValue.ToString).Replace("{", "").Replace("}", "").Trim.ToLower
    End Function

    Private Function ff_Amount(ByVal pRow As DataRow, ByVal pVersion As DataRowVersion) As Double
        Dim lo As Object = pRow("DebitAmount", pVersion)
        If IsDBNull(lo) Then lo = pRow("CreditAmount", pVersion)
        Return Val(lo & "")
    End Function

    ''' <summary>
    ''' Carries a changed reconciled line into its reconciliation: its Debits or Credits move by
    ''' the difference, and a line that is gone or now 0 leaves the reconciliation.
    ''' </summary>
    Public Sub gp_UpdateReconDiscrepancy(ByVal psReconID As String, ByVal psChangeType As Object, ByVal psAPDetailID As String, ByVal pNewAmount As Object, ByVal pOriginalAmount As Object)
        Dim lg_Recon As New Guid(psReconID.Replace("{", "").Replace("}", ""))
        Dim lg_Detail As New Guid(psAPDetailID.Replace("{", "").Replace("}", ""))
        Dim ld_Delta As Double = Val(pNewAmount & "") - Val(pOriginalAmount & "")
        Dim ls_Column As String = "Debits"
        Using lcmd As New OleDbCommand("SELECT DebitAmount FROM APTransactionDetails WHERE APTransDetailID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", lg_Detail)
            If (lcmd.ExecuteScalar() & "") = "" Then ls_Column = "Credits"
        End Using
        Using lcmd As New OleDbCommand("UPDATE Reconciliation SET " & ls_Column & " = IIF(" & ls_Column & " IS NULL, 0, " & ls_Column & ") + ? WHERE ReconID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", ld_Delta)
            lcmd.Parameters.AddWithValue("?", lg_Recon)
            lcmd.ExecuteNonQuery()
        End Using
        If CStr(psChangeType).ToUpper = "DELETED" OrElse Val(pNewAmount & "") = 0 Then
            Using lcmd As New OleDbCommand("UPDATE APTransactionDetails SET ReconID = NULL, IsCleared = 0 WHERE APTransDetailID = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", lg_Detail)
                lcmd.ExecuteNonQuery()
            End Using
        End If
    End Sub
#End Region

End Module
