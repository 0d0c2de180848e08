' These are data-access, toolbar and navigation helpers for the chart of accounts form.
' fp_InsertIntoAPTransactionDetail builds one INSERT for APTransactionDetails and passes the SQL
' and its value list to ff_ExecuteParameterizedTransaction, which runs it on cnGlobal under the
' caller's transaction. GUIDs, dates and amounts are written inline in a form that depends on
' gs_DataProvider, while text values travel as positional "?" parameters. The other helpers set
' toolbar state for detail and new modes, build a report filter covering an account and all its
' descendants, guard merges and deletions, and read signed balances from fdt_BSAccountBalance.
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

    ''Access configuration

    ''End of acces configuration variables

    Function fp_InsertIntoAPTransactionDetail(ByVal pAPTransDetailID As String, ByVal pAPTransactionID As String, ByVal pTransactionDate As Date, _
                                              ByVal pTransactionType As Integer, ByVal pRef As String, ByVal pPayeeType As String, ByVal pPayeeID As String, _
                                              ByVal pIsCleared As Integer, ByVal pDebitAccountID As String, ByVal pCreditAccountID As String, ByVal pTransactionMemo As String, _
                                              ByVal pDueDate As Nullable(Of Date), ByVal pDebitAmount As Decimal?, ByVal pCreditAmount As Decimal?, ByVal pLastUpdated As Date, _
                                              ByVal pLastUpdatedBy As String, Optional ByRef pTransaction As System.Data.OleDb.OleDbTransaction = Nothing) As Integer
        Dim lreturnValue As Integer

        Dim lsSql As String = ""
        ' OLE DB binds "?" markers by position, not by name, so each Add must happen at the same
        ' point its "?" is appended. Adding a column means adding both the marker and the value in
        ' matching order.
        Dim lParams As New System.Collections.Generic.List(Of Object)


        lsSql = "INSERT INTO APTransactionDetails (APTransDetailID,APTransactionID,TransactionDate,TransactionType,"
        lsSql = lsSql & "Ref,PayeeType,PayeeID,isCleared,DebitAccountID,CreditAccountID,TransactionMemo,DueDate,DebitAmount,CreditAmount,"
        lsSql = lsSql & "LastUpdated,LastUpdatedBy,CreatedOn,ThisAccountID) VALUES ("
        ''GUID for the table
        If UCase(gs_DataProvider) = "JET" Then
            ' With provider "JET" the ID becomes a GUID literal, e.g. "1234" gives " {guid
            ' {1234}},". Any other provider gets the quoted string " '{1234}',". The ID is
            ' expected without braces.
            lsSql = lsSql & " {guid {" & pAPTransDetailID & "}},"
        Else
            lsSql = lsSql & " '{" & pAPTransDetailID & "}',"
        End If
        If UCase(gs_DataProvider) = "JET" Then
            lsSql = lsSql & " {guid {" & pAPTransactionID & "}},"
        Else
            lsSql = lsSql & " '{" & pAPTransactionID & "}',"
        End If
        ''Parent Transaction ID
        If UCase(gs_DataProvider) = "SQL" Then
            ' Only "SQL" gets a quoted ISO date. Every other provider, including JET, gets
            ' gf_GetDecimalDate's result unquoted. A provider that is neither JET nor SQL
            ' therefore gets quoted GUIDs but decimal dates.
            lsSql = lsSql & "'" & gf_ConvertDateToISOFormat(pTransactionDate) & "',"
        Else
            lsSql = lsSql & gf_GetDecimalDate(pTransactionDate) & ","
        End If
        'Transaction Date
        lsSql = lsSql & pTransactionType & ","

        'Transaction Type
        If Not String.IsNullOrEmpty(pRef.Trim) Then
            ' Ref and payee type are trimmed before both the empty test and the binding, so
            ' whitespace-only input becomes NULL. Because Trim is called on them, neither argument
            ' may be Nothing.
            lsSql = lsSql & "?,"
            lParams.Add(pRef.Trim)
        Else
            lsSql = lsSql & " NULL ,"
        End If
        'Ref
        If Not String.IsNullOrEmpty(pPayeeType.Trim) Then
            lsSql = lsSql & "?,"
            lParams.Add(pPayeeType.Trim)
        Else
            lsSql = lsSql & " NULL ,"
        End If
        'Payee Type
        If Not String.IsNullOrEmpty(pPayeeID) Then
            ' PayeeID, both account IDs and the memo are not trimmed. Nothing or "" becomes NULL,
            ' and any other value, spaces included, is bound as it is.
            lsSql = lsSql & "?,"
            lParams.Add(pPayeeID)
        Else
            lsSql = lsSql & "NULL,"
        End If
        'Payee ID
        lsSql = lsSql & pIsCleared.ToString & ","
        'isCleared
        If Not String.IsNullOrEmpty(pDebitAccountID) Then
            lsSql = lsSql & "?,"
            lParams.Add(pDebitAccountID)
        Else
            lsSql = lsSql & " NULL ,"
        End If
        'Debit AccountID
        If Not String.IsNullOrEmpty(pCreditAccountID) Then
            lsSql = lsSql & "?,"
            lParams.Add(pCreditAccountID)
        Else
            lsSql = lsSql & " NULL ,"
        End If
        'Credit AccountID
        If Not String.IsNullOrEmpty(pTransactionMemo) Then
            lsSql = lsSql & "?,"
            lParams.Add(pTransactionMemo)
        Else
            lsSql = lsSql & " NULL ,"
        End If
        'Transaction Memo
        If Not pDueDate.HasValue Then
            ' A missing due date becomes NULL. Otherwise the date is turned into a string first
            ' and then formatted by the same provider rule as the transaction date.
            lsSql = lsSql & "NULL ,"
        ElseIf UCase(gs_DataProvider) = "SQL" Then
            lsSql = lsSql & "'" & gf_ConvertDateToISOFormat(pDueDate.Value.ToString) & "',"
        Else
            lsSql = lsSql & gf_GetDecimalDate(pDueDate.Value.ToString) & ","
        End If
        'Due Date
        If pDebitAmount.HasValue Then
            ' Debit and credit amounts are independent: either, both or neither may be set, and
            ' each unset one is written as NULL.
            lsSql = lsSql & gf_CleanNumber(pDebitAmount) & ","
        Else
            lsSql = lsSql & "NULL,"
        End If
        'debit Amount
        If pCreditAmount.HasValue Then
            lsSql = lsSql & gf_CleanNumber(pCreditAmount) & ","
        Else
            lsSql = lsSql & " NULL,"
        End If
        'Credit Amount
        If UCase(gs_DataProvider) = "SQL" Then
            ' LastUpdated is shifted from local time to UTC before formatting. CreatedOn below is
            ' built from the same pLastUpdated, so both columns receive the identical timestamp.
            lsSql = lsSql & "'" & gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(pLastUpdated)) & "',"
        Else
            lsSql = lsSql & gf_GetDecimalDate(TimeZone.CurrentTimeZone.ToUniversalTime(pLastUpdated)) & ","
        End If
        'Last Updated
        lsSql = lsSql & "?"
        ' Appending "" turns Nothing into an empty string, so a value is always added and the
        ' parameter count still matches the "?" markers.
        lParams.Add(pLastUpdatedBy & "")
        'Last Updated By
        lsSql = lsSql & ","
        'Created On
        If UCase(gs_DataProvider) = "SQL" Then
            lsSql = lsSql & "'" & gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(pLastUpdated)) & "'"
        Else
            lsSql = lsSql & gf_GetDecimalDate(TimeZone.CurrentTimeZone.ToUniversalTime(pLastUpdated))
        End If
        lsSql = lsSql & ","
        'ThisAccountID
        lsSql = lsSql & "?"
        ' ThisAccountID takes the debit account unless it is empty, then the credit account. VB's
        ' = treats Nothing as "", so debit Nothing with credit "2000" gives "2000". If both are
        ' empty, an empty string is bound here rather than NULL.
        lParams.Add(If(pDebitAccountID = "", pCreditAccountID & "", pDebitAccountID & ""))

        lsSql = lsSql & ")"

        lsSql = lsSql & ";"
        ' Returns the row count from ExecuteNonQuery. There is no Try here, so a failed insert
        ' raises to the caller, which can then roll back pTransaction.
        lreturnValue = ff_ExecuteParameterizedTransaction(lsSql, pTransaction, lParams)
        Return lreturnValue
    End Function

    ''' <summary>
    ''' Runs SQL whose "?" markers are filled from pValues in list order. The global connection is
    ''' opened only when cnGlobal is Nothing. When a transaction is pending on that connection,
    ''' pTransaction must be that transaction for OleDb to accept the command.
    ''' </summary>
    Private Function ff_ExecuteParameterizedTransaction(ByVal pString As String, ByRef pTransaction As System.Data.OleDb.OleDbTransaction, ByVal pValues As System.Collections.Generic.List(Of Object)) As Integer
        If cnGlobal Is Nothing Then
            gp_cnGlobal(True)
        End If
        Dim cmd As New OleDb.OleDbCommand
        With cmd
            .Connection = cnGlobal
            .Transaction = pTransaction
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
            For Each lValue As Object In pValues
                ' The "?" name is ignored by OleDb; only position matters. AddWithValue infers the
                ' parameter type from each value's runtime type.
                .Parameters.AddWithValue("?", lValue)
            Next
        End With
        Return cmd.ExecuteNonQuery
    End Function

    ''' <summary>
    ''' Returns -1 for blank SQL without touching any connection. Otherwise it returns
    ''' ExecuteNonQuery's row count. Unlike the parameterized version, it calls gp_cnGlobal(True)
    ''' every time no connection is passed in, not only when cnGlobal is Nothing.
    ''' </summary>
    Private Function ff_ExecuteQueryTransaction(ByVal pString As String, ByRef pTransaction As System.Data.OleDb.OleDbTransaction, Optional ByRef pCN As OleDb.OleDbConnection = Nothing) As Integer

        Dim lReturnValue As Integer = -1
        If pString.Trim = "" Then
            Return lReturnValue
        End If
        If pCN Is Nothing Then
            gp_cnGlobal(True)
        End If
        Dim cmd As New OleDb.OleDbCommand
        With cmd
            If pCN Is Nothing Then
                .Connection = cnGlobal
                .Transaction = pTransaction
            Else
                .Connection = pCN
                .Transaction = pTransaction
            End If
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
            .Transaction = pTransaction
        End With
        lReturnValue = cmd.ExecuteNonQuery
        cmd = Nothing
        Return lReturnValue

    End Function
    'Executes scalar queries within a transaction

    Private Function gf_ExecuteQueryScalarTransaction(ByVal pString As String, ByRef pCN As System.Data.OleDb.OleDbConnection, ByRef pTransaction As System.Data.OleDb.OleDbTransaction, Optional ByVal returnNumber As Boolean = False) As String
        ' The result is "" for blank SQL, for DBNull and for no row, or "0" in those result cases
        ' when returnNumber is set.
        Dim lReturnValue As String = ""
        If pString.Trim = "" Then
            Return lReturnValue
        End If
        ' From here on, errors do not raise. If opening or ExecuteScalar fails, lObjectOutVal
        ' stays Nothing and the caller receives "" (or "0"), the same as an empty result.
        On Error Resume Next
        If pCN Is Nothing Then
            gp_cnGlobal(True)
        End If
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim lObjectOutVal As Object
        With cmd

            If pCN Is Nothing Then
                .Connection = cnGlobal
                .Transaction = pTransaction
            Else
                .Connection = pCN
                .Transaction = pTransaction
            End If
            .CommandType = CommandType.Text
            .CommandTimeout = 90
            .CommandText = pString
            .Transaction = pTransaction
        End With
        lObjectOutVal = cmd.ExecuteScalar
        If lObjectOutVal Is DBNull.Value Or lObjectOutVal Is Nothing Then
            lReturnValue = ""
        Else
            lReturnValue = lObjectOutVal.ToString
        End If
        If returnNumber And lReturnValue = "" Then
            lReturnValue = "0"
        End If
        cmd = Nothing
        Return lReturnValue
    End Function

    Private Sub chkShowActiveOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowActiveOnly.CheckedChanged
        Try
            ' Only a toggle made while the checkbox has focus reloads anything, so changing
            ' Checked from code elsewhere does not rebuild the grid. The balance table is rebuilt
            ' before the grid is repopulated.
            If chkShowActiveOnly.Focused Then
                fdt_BSAccountBalance = gf_AccountBalanceDataTable()
                fp_PopulateGrid()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In details mode, navigation, new, edit, print, register and reconcile are turned off and
    ''' Cancel on. Leaving details mode reverses this, and new, edit and print then follow the
    ''' access flags. Any error is swallowed, so tools already set keep their state.
    ''' </summary>
    Private Sub fp_DetailTabToolsSetUp(ByRef pInDetailsMode As Boolean)
        Try
            TB.Tools.Item("kCancel").SharedProps.Enabled = Not pInDetailsMode

            If Not pInDetailsMode Then
                ''Access configuration
                TB.Tools.Item("kTBNew").SharedProps.Enabled = fbAllowAddNew
                TB.Tools.Item("kEdit").SharedProps.Enabled = fbAllowUpdate
                TB.Tools.Item("kPrint").SharedProps.Enabled = fbAllowPrint
                TB.Tools.Item("kChange").SharedProps.Enabled = False
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                TB.Tools.Item("kGo").SharedProps.Enabled = True
                TB.Tools.Item("kSearch").SharedProps.Enabled = True
            Else
                TB.Tools.Item("kGo").SharedProps.Enabled = False
                TB.Tools.Item("kSearch").SharedProps.Enabled = False
                TB.Tools.Item("kTBNew").SharedProps.Enabled = Not pInDetailsMode
                TB.Tools.Item("kEdit").SharedProps.Enabled = Not pInDetailsMode
                TB.Tools.Item("kPrint").SharedProps.Enabled = Not pInDetailsMode
                If Not gridChartOfAccounts.ActiveRow Is Nothing Then
                    ' Appending "" turns DBNull into "", so a null IsSystemType counts as a system
                    ' account and kChange is not enabled. In details mode kChange is never
                    ' switched off here; it keeps whatever state it had.
                    If gridChartOfAccounts.ActiveRow.Cells("IsSystemType").Value & "" = "0" Then
                        TB.Tools.Item("kChange").SharedProps.Enabled = fbAllowUpdate
                    End If
                End If

            End If
            If pInDetailsMode Then

                ' Save is allowed for a non-system active row. For a system row, or with no active
                ' row, Save depends only on whether the opening balance box is visible.
                If Not gridChartOfAccounts.ActiveRow Is Nothing AndAlso gridChartOfAccounts.ActiveRow.Cells("IsSystemType").Value & "" = "0" Then
                    TB.Tools.Item("kSave").SharedProps.Enabled = True
                ElseIf Not txtOpeningBalance.Visible Then
                    TB.Tools.Item("kSave").SharedProps.Enabled = False
                Else
                    TB.Tools.Item("kSave").SharedProps.Enabled = True
                End If

            End If
            TB.Tools.Item("kOpenRegister").SharedProps.Enabled = Not pInDetailsMode
            TB.Tools.Item("kReconcile").SharedProps.Enabled = Not pInDetailsMode
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Entering new mode disables new, edit and delete. Leaving it restores them from the add,
    ''' update and delete access flags.
    ''' </summary>
    Private Sub fp_NewTabToolsSetUp(ByRef pInNewMode As Boolean)
        Try
            If Not pInNewMode Then
                ''Access configuration
                TB.Tools.Item("kTBNew").SharedProps.Enabled = fbAllowAddNew
                TB.Tools.Item("kEdit").SharedProps.Enabled = fbAllowUpdate
                TB.Tools.Item("kDelete").SharedProps.Enabled = fbAllowDelete
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Else
                TB.Tools.Item("kTBNew").SharedProps.Enabled = Not pInNewMode
                TB.Tools.Item("kEdit").SharedProps.Enabled = Not pInNewMode
                TB.Tools.Item("kDelete").SharedProps.Enabled = Not pInNewMode
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub fp_OpenAccountQuickReport(ByRef pAccountID As String, ByRef pAccountLevel As String)
        Try

            Dim larRptName(0) As String
            Dim larValues(0) As String
            Dim lsFilter As String
            Dim lsRPT As String
            ' For account "1000" with child "1010", the final filter is
            ' "{AccountList.AccountID}='1000' OR {AccountList.AccountID}='1010' ". Grandchildren
            ' are appended the same way.
            lsFilter = "{AccountList.AccountID}='" & pAccountID & "'"

            lsFilter = lsFilter & ff_GetChildAccountsInQuery(pAccountID)

            ' The registry setting defaults to "ACCRUAL" when absent. Any stored value other than
            ' exactly "ACCRUAL" picks the cash-basis report.
            If GetRegistrySettings.gf_GetSettings("AP", "REPORT_BASIS", "", "ACCRUAL") = "ACCRUAL" Then
                lsRPT = gs_ReportDir & "Accounts Payable\Account Quick Report.rpl"
            Else
                lsRPT = gs_ReportDir & "Accounts Payable\Account Quick Report - Cash.rpl"
            End If
            gp_PrintReportNET( _
                            "PV", _
                                lsRPT, _
                                lsFilter, _
                                0, _
                                larRptName, _
                                larValues, _
                                "", True, "", False, Nothing, "", False, False, "", Nothing, "")
            Cursor.Current = Cursors.Default
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns one OR clause per child row in SubAccount and, through itself, per row below those,
    ''' e.g. child 1010 adds " OR {AccountList.AccountID}='1010' ". With no children it returns
    ''' Nothing, which &amp; treats as empty, leaving the filter on the account alone.
    ''' </summary>
    Private Function ff_GetChildAccountsInQuery(ByRef pAccountID As String) As String
        Dim lsFilter As String
        Try
            Dim larChildRows() As DataRow
            Dim i As Integer
            ' Recursion stops only at accounts that have no rows naming them as ParentAccountID in
            ' the in-memory SubAccount table.
            larChildRows = dsAccList.Tables("SubAccount").Select("ParentAccountID='" & pAccountID & "'")
            If larChildRows.Length > 0 Then
                For i = 0 To larChildRows.Length - 1
                    lsFilter = lsFilter & " OR {AccountList.AccountID}='" & larChildRows(i).Item("AccountID").ToString & "' "
                    lsFilter = lsFilter & ff_GetChildAccountsInQuery(larChildRows(i).Item("AccountID").ToString & "")
                Next
            End If
        Catch ex As Exception

        End Try
        Return lsFilter
    End Function

    Private Sub fp_Merge()
        Try
            ''Get the list of accounts to be merged
            Dim ldlg As frmGenDialog
            Dim lsSelection As String
            Dim lsLinkedQuery As String
            If TabChartOfAccounts.SelectedTab.Key = "kGeneral" Then
                If gridChartOfAccounts.ActiveRow Is Nothing Then
                    Exit Try
                End If
                ' The selection is passed to the dialog as "AccountID,AccountTypeID". It comes
                ' from the grid on the general tab and from the detail fields on other tabs.
                lsSelection = gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "," & gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value
            Else
                lsSelection = txtAccountNo.Text & "," & cmbAccountType.Value
            End If

            ' The linked check always reads the active grid row, even when the selection came from
            ' the detail fields. The row counts as linked when any of the four link ID columns is
            ' non-null.
            If Not gridChartOfAccounts.ActiveRow Is Nothing Then
                lsLinkedQuery = ""
                If gs_DataProvider.ToUpper = "JET" Then
                    lsLinkedQuery = "Select SWITCH(Not (QBLinkID Is Null AND ptlinkid Is Null AND  MYOBLinkID Is Null AND SBAlinkID Is Null),1, (QBLinkID Is Null AND ptlinkid Is Null AND  MYOBLinkID Is Null AND SBAlinkID Is Null),0) AS Linked From AccountList Where AccountID ='" & gf_CleanString(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value) & "'"
                Else
                    lsLinkedQuery = "Select Linked = CASE WHEN QBLinkID IS NULL AND ptlinkid Is Null AND  MYOBLinkID Is Null AND SBAlinkID Is Null THEN 0 ELSE 1 END From AccountList Where AccountID ='" & gf_CleanString(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value) & "'"
                End If
                ' Any result other than "0" asks for confirmation. That includes "" when no
                ' AccountList row matches.
                If gf_ExecuteQueryScalar(lsLinkedQuery, cnGlobal, False) <> "0" Then
                    If MessageBox.Show("The Account record being merged is linked to Accounting Software. Are you sure you want to merge it?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If
            ' Val("") is 0, so an account with no row or a null IsSystemType passes this check.
            ' Only a nonzero flag blocks the merge.
            If Val(gf_ExecuteQueryScalar("SELECT IsSystemType FROM AccountList WHERE AccountID='" & lsSelection.Split(",")(0).Replace("'", "''") & "'", Nothing, False) & "") <> 0 Then
                MessageBox.Show("You cannot merge system account into some other account.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ldlg = New frmGenDialog(frmGenDialog.DlgType.COA, lsSelection)

            With ldlg
                Cursor.Current = Cursors.WaitCursor
                .StartPosition = FormStartPosition.CenterScreen
                .Text = "Merge Account "
                ' Balances and grid are reloaded only when the dialog ends with OK. Cancelling
                ' leaves the list as it is.
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    fdt_BSAccountBalance = gf_AccountBalanceDataTable()
                    fp_PopulateGrid()
                End If
                .Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True means the account must not be deleted. The closing-date check runs first, then the
    ''' transaction count. Any exception, including an unparsable gs_ClosingDate, also returns True,
    ''' so a failure blocks deletion.
    ''' </summary>
    Private Function ff_HasEntry(ByVal pAccountID As String) As Boolean
        Try
            If pAccountID = "" Then Return False
            ''Check if the account is to be closed
            Dim lsSql As String
            Dim lsDate As String
            Dim lsTransCount As String
            lsSql = "SELECT Min(Date) as MinDate FROM  TransactionDetail WHERE AccountID='" & pAccountID.Replace("'", "''") & "';" 'Check if any entry is falling within the closing date, before deleting the transaction
            lsDate = gf_ExecuteQueryScalar(lsSql, cnGlobal, False)
            ' An account with no entries yields a non-date scalar, so this check is skipped.
            ' Entries dated on the closing date itself also block deletion.
            If IsDate(lsDate) Then
                If Date.Parse(lsDate) <= Date.Parse(gs_ClosingDate) Then
                    MessageBox.Show("Account number " & pAccountID & " cannot be deleted because one or more entry(s) falls within the closing date.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
                End If
            End If
            ''Check for Transactions. If there are transactions show the message, send an offer of merge.
            lsSql = "SELECT Count(AccountID) FROM  TransactionDetail WHERE AccountID='" & pAccountID.Replace("'", "''") & "';"
            lsTransCount = gf_ExecuteQueryScalar(lsSql, cnGlobal, False)
            If Val(lsTransCount & "") <> 0 Then
                ' Both answers return True. Yes only adds the merge dialog, and the caller must
                ' still skip deletion.
                If MessageBox.Show("Account number " & pAccountID & " cannot be deleted as it has some transaction(s) associated with it." & vbCrLf & "Would you like to merge it with some other account?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    fp_Merge()
                    Return True
                Else
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function


    Private Sub txtIDSearch_Validating()
        ' Does nothing when the search box is empty or no grid row is active. The active row is
        ' remembered so it can be restored when fp_FindRow returns False.
        If CType(TB.Tools.Item("kSearch"), TextBoxTool).Text = "" Then Exit Sub
        Try
            Dim ldr As Infragistics.Win.UltraWinGrid.UltraGridRow
            ldr = gridChartOfAccounts.ActiveRow
            If ldr Is Nothing Then Exit Sub
            ldr.Selected = True
            If fp_FindRow() = False Then
                MessageBox.Show("That Account doesn't appear listed in the currently viewable list", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                gridChartOfAccounts.ActiveRow = ldr
                gridChartOfAccounts.ActiveRow.Selected = True
                If Not ldr Is Nothing Then
                    gridChartOfAccounts.ActiveRow = ldr
                End If
                gridChartOfAccounts.ActiveRow.Selected = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & "(" & ex.StackTrace & ")" & vbCrLf, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Function fp_GetAccountBalance(ByRef pAccountID As String) As Double
        Try
            Dim larAcctBal() As DataRow
            Dim ldAcctBal As Double
            ' Returns 0 when the account has no row or its Balance is empty or non-numeric. An
            ' exception also yields 0, since a Function with no Return gives its type's default.
            larAcctBal = fdt_BSAccountBalance.Select("AccountID ='" & pAccountID & "'")
            If larAcctBal.Length > 0 Then
                If larAcctBal(0).Item("Balance") & "" <> "" Then
                    If IsNumeric(larAcctBal(0).Item("Balance")) Then
                        ldAcctBal = CDbl(larAcctBal(0).Item("Balance"))
                    End If
                End If
                'Show credit balance in credit
                If gf_IsCreditOrDebitAccount("", False, pAccountID) = "CREDIT" Then
                    ' Balances are stored with credits negative, so for a credit account a stored
                    ' -500 is returned as 500.
                    ldAcctBal = ldAcctBal * -1
                End If
            End If
            Return ldAcctBal
        Catch ex As Exception

        End Try
    End Function
End Class
