' Records an account's opening balance as a double-entry transaction against an 'Opening Balance
' Equity' account. fp_SaveOpeningBalance is the entry point: inside one OleDb transaction it makes
' sure the equity account exists, writes the AP header built by ff_GetAPInsertQuery, and writes
' two detail rows through fp_InsertIntoAPTransactionDetail. After the commit it calls
' fp_InitReconiliation, and for deposit-type transactions fp_MakeDeposit. Those two steps run
' outside the transaction on their own connections and discard their own exceptions. All four
' steps share one APTransactionID GUID. Each query is built as text, with GUID and date literals
' chosen from gs_DataProvider.
Imports System.Data.OleDb
Imports System.Text

Partial Public Class frmChartOfAccounts
    Inherits Form

    ''' <summary>
    ''' Takes the amount from txtOpeningBalance and the account from pAccountNo. It returns False
    ''' when the amount is zero or a step fails, and on failure it also shows a message and hides
    ''' nothing. On success it hides grpOpeningBalance and sets bOpenBalanceDone.
    ''' </summary>
    Private Function fp_SaveOpeningBalance(ByVal pAccountNo As String) As Boolean

        'Argument: pAccountNo
        'Purpose: This function used to save an Opening Balance

        'Create variables to store Data
        Dim lSDate As Date? = Nothing
        ' Stays Nothing throughout. It is passed as the empty amount slot of each detail row, so
        ' every row carries the amount on one side only.
        Dim lNAmount As Decimal? = Nothing
        Dim lStrParentAccountID As String = ""
        Dim lStrTransType As String = ""
        Dim lIsDebitEntry As Boolean
        Dim lIntTransType As Integer
        Dim lStrOpeningAPTransactionID As String
        Dim lStrOpeningBalanceEquityAccountID As String = ""

        'If Opening Balance is 0 then don't insert anything into database
        If CDbl(txtOpeningBalance.Text) = 0 Then
            Return False
        End If

        If (Not gridChartOfAccounts.ActiveRow Is Nothing) Then
            lStrParentAccountID = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value)
        End If
        ' The grid value read just above is always replaced by pAccountNo, so the posting account
        ' comes only from the argument.
        lStrParentAccountID = pAccountNo

        Dim lStrMemo As String = ""
        ' The account's nature decides the debit flag: a result of "DEBIT" in any letter case
        ' gives True, and any other text gives False.
        lIsDebitEntry = IIf(gf_IsCreditOrDebitAccount(lStrMemo, False, lStrParentAccountID).ToUpper = "DEBIT", True, False)
        If lIsDebitEntry Then
            ' The "1" flag goes in a different argument position for debit and for credit
            ' accounts. Apart from that, both calls pass the same arguments.
            lIntTransType = gf_GetTransactionType(lStrParentAccountID, "", "", "", "1", False, True, False, False, "")
        Else
            lIntTransType = gf_GetTransactionType(lStrParentAccountID, "", "", "1", "", False, True, False, False, "")
        End If
        ' A result of -1 leaves lStrTransType empty. CInt("") on the detail rows then throws,
        ' which lands in the Catch and rolls back the AP header already written.
        If lIntTransType <> -1 Then
            lStrTransType = CStr(lIntTransType)
        End If
        ' This one ID ties together the AP header, both detail rows, the ReconID update and the
        ' Deposit row. Every later step must receive this same value.
        lStrOpeningAPTransactionID = System.Guid.NewGuid.ToString
        'create a new sql transaction for insertion of opening balance
        Using lOleAPTransaction As OleDb.OleDbTransaction = cnGlobal.BeginTransaction(IsolationLevel.ReadCommitted)

            Try
                'Insert data into AP Table
                Dim lStrQuery As String = ""
                Dim lStrResult As String = ""
                lStrQuery = "SELECT COUNT(AccountName)"
                lStrQuery &= "  FROM AccountList "
                lStrQuery &= "  WHERE ((AccountList.AccountName ='Opening Balance Equity') AND (AccountList.AccountTypeID =5));"
                ' The count runs inside the transaction, so an equity account inserted below
                ' becomes visible to the next lookups in the same transaction.
                lStrResult = gf_ExecuteQueryScalarTransaction(lStrQuery, cnGlobal, lOleAPTransaction, False)
                Dim lStrOpeningBalanceDate As String
                ' Only a count of exactly "0" leads to the insert. Any other count goes to the
                ' plain lookup in the Else branch.
                If lStrResult.Trim = "0" AndAlso Integer.Parse(lStrResult.Trim) <= 0 Then
                    ' if Opening Balance Equity account does not exist in account list, insert it ( if chart of account comes as empty after conversion or reconciliation utility changes)
                    If gs_DataProvider = "SQL" Then
                        ' SQL Server takes a quoted date literal, while the other provider takes a
                        ' #-delimited Jet/Access date literal. Both are built from the current
                        ' time.
                        lStrOpeningBalanceDate = "'" & MakeUSDATE(Now, False).ToString & "'"
                    Else
                        lStrOpeningBalanceDate = "#" & MakeUSDATE(Now, False).ToString & "#"
                    End If
                    ' Creates the account with ID '30000' and type 5, the same type the count
                    ' filters on. The account's OpenBalance is the entered amount with its sign.
                    lStrQuery = "INSERT INTO AccountList(AccountID,AccountTypeID,AccountName,OpenBalance,IsInActive, OpenBalanceDate, LastUpdated ) VALUES ('30000',5,'Opening Balance Equity'," & gf_CleanNumber(CDbl(txtOpeningBalance.Text.Trim())) & ",0," & lStrOpeningBalanceDate & ", " & lStrOpeningBalanceDate & ");"
                    ' A result of -1 counts as failure. Returning here exits the Using block
                    ' before Commit, so nothing written in this transaction is committed.
                    If (Me.ff_ExecuteQueryTransaction(lStrQuery, lOleAPTransaction, cnGlobal) = -1) Then
                        MessageBox.Show("Please make sure you have account 'Opening Balance Equity' of type 'Equity' in your Chart of Account listing. ", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                    ' Reads the ID back rather than assuming '30000'. An empty result means the
                    ' account still cannot be found, and the method stops without committing.
                    lStrOpeningBalanceEquityAccountID = gf_ExecuteQueryScalarTransaction("SELECT AccountID FROM AccountList WHERE AccountName ='Opening Balance Equity';", cnGlobal, lOleAPTransaction, False)
                    If lStrOpeningBalanceEquityAccountID = "" Then
                        MessageBox.Show("Please make sure you have account 'Opening Balance Equity' of type 'Equity' in your Chart of Account listing. ", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                Else
                    ' Here the account was found by name and type 5. This lookup filters by name
                    ' only.
                    lStrOpeningBalanceEquityAccountID = gf_ExecuteQueryScalarTransaction("SELECT AccountID FROM AccountList WHERE AccountName ='Opening Balance Equity';", cnGlobal, lOleAPTransaction, False)
                End If
                ' The header always stores the absolute amount. The sign of the entry only decides
                ' below which slot each account's detail row uses.
                If (Me.ff_ExecuteQueryTransaction(Me.ff_GetAPInsertQuery(lStrOpeningAPTransactionID, lStrTransType, Nothing, Math.Abs(CDec(txtOpeningBalance.Text))), lOleAPTransaction, cnGlobal) = -1) Then
                    Return False
                End If
                'Insert data into APTransactionDetails Table - two records to be entered - Chart of account - Equity and the selected account
            If (lIsDebitEntry AndAlso CDbl(txtOpeningBalance.Text) > 0) OrElse (Not lIsDebitEntry AndAlso CDbl(txtOpeningBalance.Text) < 0) Then
                ' The parent account goes in the first account slot with the amount in the first
                ' amount slot, and the equity account takes the second slot. For example, a debit
                ' account with 500 or a credit account with -500 both follow this branch, and both
                ' rows carry 500.
                fp_InsertIntoAPTransactionDetail(System.Guid.NewGuid.ToString, lStrOpeningAPTransactionID, Now, 20, String.Empty,
                                                 String.Empty, String.Empty, -1, lStrParentAccountID, String.Empty, String.Empty,
                                                 lSDate, Math.Abs(CDbl(txtOpeningBalance.Text.Trim)), lNAmount, Now, gs_UserID,
                                                 lOleAPTransaction)
                ' The equity row uses the looked-up transaction type and 0, where the parent row
                ' uses the fixed values 20 and -1.
                fp_InsertIntoAPTransactionDetail(System.Guid.NewGuid.ToString, lStrOpeningAPTransactionID, Now, CInt(lStrTransType), String.Empty,
                                                 String.Empty, String.Empty, 0, String.Empty, lStrOpeningBalanceEquityAccountID,
                                                 String.Empty, lSDate, lNAmount, Math.Abs(CDbl(txtOpeningBalance.Text.Trim)),
                                                 Now, gs_UserID, lOleAPTransaction)
            Else
                ' The mirror case, for a debit account with a negative amount or a credit account
                ' with a positive one. The parent moves to the second account slot and the equity
                ' account to the first.
                fp_InsertIntoAPTransactionDetail(System.Guid.NewGuid.ToString, lStrOpeningAPTransactionID, Now, 20, String.Empty,
                                                 String.Empty, String.Empty, -1, String.Empty, lStrParentAccountID,
                                                 String.Empty, lSDate, lNAmount, Math.Abs(CDbl(txtOpeningBalance.Text.Trim)), Now,
                                                 gs_UserID, lOleAPTransaction)

                fp_InsertIntoAPTransactionDetail(System.Guid.NewGuid.ToString, lStrOpeningAPTransactionID, Now, CInt(lStrTransType),
                                                 String.Empty, String.Empty, String.Empty, 0, lStrOpeningBalanceEquityAccountID, String.Empty,
                                                 String.Empty, lSDate, Math.Abs(CDbl(txtOpeningBalance.Text.Trim)), lNAmount, Now,
                                                 gs_UserID, lOleAPTransaction)

            End If

                'Commit Transaction
                lOleAPTransaction.Commit()

                'Initiate reconciliation utility by reconciling lQBAccounts of Bank type with deposit transactions
                'and reconciling lQBAccounts of Credit card and Loan with withdrawal transactions
            If (lIsDebitEntry AndAlso CDbl(txtOpeningBalance.Text) > 0) OrElse (Not lIsDebitEntry AndAlso CDbl(txtOpeningBalance.Text) < 0) Then
                ' This uses the same test as the detail rows, so the reconciliation's debit or
                ' credit side matches the side the parent account was posted on. The amount is
                ' passed signed, not absolute.
                fp_InitReconiliation(lStrParentAccountID, CDec(txtOpeningBalance.Text), True, lStrOpeningAPTransactionID)
            Else
                fp_InitReconiliation(lStrParentAccountID, CDec(txtOpeningBalance.Text), False, lStrOpeningAPTransactionID)
            End If
            ' if deposit then make an deposit from opening balance equity to that account
                If CDbl(lStrTransType) = 3 Then
                    fp_MakeDeposit(lStrOpeningAPTransactionID, lStrParentAccountID, Math.Abs(CDbl(Me.txtOpeningBalance.Text)), lStrOpeningBalanceEquityAccountID)
                End If

                'Update opening balance panel
                grpOpeningBalance.Visible = False

                'Set this variable to true for inserting initial balance
                bOpenBalanceDone = True

            Catch oEXCEP As Exception

                ' Rollback is tried first. A failed rollback is reported only while the
                ' transaction still has a connection, and after that the general failure message
                ' is shown as well.
                Try
                    lOleAPTransaction.Rollback()
                Catch oExcpRollback As OleDbException
                    If lOleAPTransaction.Connection IsNot Nothing Then
                        MessageBox.Show("An exception of type " & oExcpRollback.GetType.ToString() & " was " & "encountered while attempting to roll back the transaction.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End Try

                MessageBox.Show("An exception of type " & oEXCEP.GetType.ToString() & "was encountered while inserting the data." & ControlChars.CrLf & "Neither record was written to database.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

        End Using  'End of Transaction

    End Function

    ''' <summary>
    ''' Writes one Reconciliation row for the opening balance and links the AP transaction's cleared
    ''' detail rows to it. Both statements run through gf_ExecuteQuery on cnGlobal, not inside the
    ''' caller's transaction. Any exception is caught and discarded, so the caller cannot tell
    ''' whether either row was written.
    ''' </summary>
    Private Sub fp_InitReconiliation(ByVal pAccountID As String, ByVal pAmount As Decimal, ByVal pIsDebit As Boolean, ByVal pAPTransactionID As String)

        'Purpose: This function initiates reconciliation for all Opening Balance AP transactions
        'Argument: pAccountID
        'Created: 4/21/2009

        Try
            ' This new GUID becomes the ReconID of the inserted row and is also the value written
            ' into the detail rows below.
            Dim lGuid As System.Guid = System.Guid.NewGuid
            Dim lStrQuery As String

            lStrQuery = "INSERT INTO Reconciliation "
            lStrQuery &= "(ReconID,AccountID,StatementDate,TransactionDate,BeginningBalance,EndingBalance,ReconSerial,Debits,Credits,ServiceAccountID,ServiceAmount,InterestAccountID,InterestAmount,FCAccountID,FCAmount,IsDraftRecon) "
            lStrQuery &= " VALUES ("
            ' Jet receives its {guid {...}} GUID literal and a decimal date value. Any other
            ' provider receives a quoted, braced GUID and an ISO-format date.
            If gs_DataProvider.ToUpper = "JET" Then
                lStrQuery &= " {guid {" & lGuid.ToString & "}},"
                lStrQuery &= "'" & Replace(pAccountID, "'", "''") & "',"
                lStrQuery &= gf_GetDecimalDate(Now) & ","
                lStrQuery &= gf_GetDecimalDate(Now) & ","
            Else
                lStrQuery &= " '{" & lGuid.ToString & "}',"
                lStrQuery &= "'" & Replace(pAccountID, "'", "''") & "',"
                lStrQuery &= "'" & gf_ConvertDateToISOFormat(Now) & "',"
                lStrQuery &= "'" & gf_ConvertDateToISOFormat(Now) & "',"
            End If
            ' BeginningBalance is 0 and EndingBalance is the signed amount. For example, -500
            ' gives an ending balance of -500, and that same -500 is placed in Debits or Credits.
            lStrQuery &= CStr(0) & ","
            ' The Decimal is converted to Double before gf_CleanNumber formats it for the SQL
            ' text.
            lStrQuery &= gf_CleanNumber(CDbl(CDbl(pAmount).ToString)) & ","
            lStrQuery &= CStr(1) & ","
            'Insert with CStr(1) because we'll be reconciling only Opening Balance APTransactionDetails so Cleared = True and their corresponding Reconciliation is not a Draft
            If pIsDebit Then
                ' A debit entry fills Debits and leaves Credits NULL. A credit entry does the
                ' reverse, so exactly one side holds the amount.
                lStrQuery &= gf_CleanNumber(CDbl(CDbl(pAmount).ToString)) & ","
                lStrQuery &= "NULL,"
            Else
                lStrQuery &= "NULL,"
                lStrQuery &= gf_CleanNumber(CDbl(CDbl(pAmount).ToString)) & ","
            End If

            ' The service, interest and finance-charge account/amount pairs are all left NULL.
            lStrQuery &= "NULL,NULL,"
            lStrQuery &= "NULL,NULL,"
            lStrQuery &= "NULL,NULL,"
            lStrQuery &= "'" & CStr(2) & "'"
            lStrQuery &= ")"

            gf_ExecuteQuery(lStrQuery, cnGlobal)

            ' IsCleared is matched as -1 or 1 to cover the Jet Boolean True (-1) and a SQL bit
            ' value of 1. Only rows of this one AP transaction are updated.
            lStrQuery = "UPDATE APTransactionDetails SET ReconID='" & lGuid.ToString & "' " & " WHERE (IsCleared=-1 OR IsCleared=1) AND  APTransactionID="
            ' This branch tests for "SQL", while the insert above tests for "JET". A braced Jet
            ' GUID literal is used for every provider other than SQL.
            If gs_DataProvider.ToUpper = "SQL" Then
                lStrQuery &= "'" & pAPTransactionID & "';"
            Else
                lStrQuery &= "{guid {" & pAPTransactionID & "}};"
            End If

            gf_ExecuteQuery(lStrQuery, cnGlobal)

        Catch oExcep As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Records a deposit in two rows: a Deposit header and one DepositDetails row, linked by a new
    ''' DepositTransactionID. The arguments are only read, never assigned. Each insert runs through
    ''' gf_ExecuteQuery with Nothing as its connection, and any exception is discarded.
    ''' </summary>
    Private Sub fp_MakeDeposit(ByRef pAPID As String, ByRef pDepositToAcId As String, ByRef pDepositAmt As Double, ByRef PDepositFromAcId As String)

        Dim lGuid As System.Guid
        Dim lStrSql As String

        'Created on 9/17/2008

        Try
            'Insert into Deposit table
            lStrSql = ""
            lStrSql = "INSERT INTO Deposit (APTransactionID,DepositTransactionID,TransactionDate,DepositToAccountID,"
            lStrSql = lStrSql & "DepositTotal,CreatedOn,LastUpdated,LastUpdatedBy) "
            lStrSql = lStrSql & "VALUES ("
            If UCase(gs_DataProvider) = "JET" Then
                ' The header's APTransactionID is the caller's AP ID, which links the deposit back
                ' to the opening-balance transaction.
                lStrSql = lStrSql & " {guid {" & pAPID & "}},"
            Else
                lStrSql = lStrSql & " '{" & pAPID & "}',"
            End If

            ' This GUID is the DepositTransactionID. It is reused in the DepositDetails insert to
            ' join the detail to this header.
            lGuid = System.Guid.NewGuid

            If UCase(gs_DataProvider) = "JET" Then
                lStrSql = lStrSql & " {guid {" & lGuid.ToString & "}},"
            Else
                lStrSql = lStrSql & " '{" & lGuid.ToString & "}',"
            End If

            ' The date format depends on a test for "SQL", while the GUID format depends on a test
            ' for "JET". The transaction, creation and last-updated dates are all the current
            ' local time.
            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If

            lStrSql = lStrSql & "'" & Replace(pDepositToAcId, "'", "''") & "',"
            ' DepositTotal and the single detail Amount are the same value, so the header total
            ' equals the sum of its one detail.
            lStrSql = lStrSql & gf_CleanNumber(pDepositAmt) & ","

            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If
            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If

            lStrSql = lStrSql & "'" & Replace(gs_UserID, "'", "''") & "'"
            lStrSql = lStrSql & ");"
            gf_ExecuteQuery(lStrSql, Nothing)

            'Insert into DepositDetail table
            lStrSql = "INSERT INTO DepositDetails (DepositDetailTransactionID,DepositTransactionID,TransactionDate,DepositFromAccountID,"
            lStrSql = lStrSql & "Amount,CreatedOn,LastUpdated,LastUpdatedBy,APTransDetailID) "
            lStrSql = lStrSql & "VALUES ("


            If UCase(gs_DataProvider) = "JET" Then
                ' Each deposit detail gets its own new GUID, kept separate from the
                ' DepositTransactionID in lGuid.
                lStrSql = lStrSql & " {guid {" & System.Guid.NewGuid.ToString & "}},"
            Else
                lStrSql = lStrSql & " '{" & System.Guid.NewGuid.ToString & "}',"
            End If

            If UCase(gs_DataProvider) = "JET" Then
                lStrSql = lStrSql & " {guid {" & lGuid.ToString & "}},"
            Else
                lStrSql = lStrSql & " '{" & lGuid.ToString & "}',"
            End If

            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If

            ' The source of the deposit is the equity account passed by the caller.
            lStrSql = lStrSql & "'" & Replace(PDepositFromAcId, "'", "''") & "',"
            lStrSql = lStrSql & gf_CleanNumber(pDepositAmt) & ","

            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If
            If UCase(gs_DataProvider) = "SQL" Then
                lStrSql = lStrSql & "'" & gf_ConvertDateToISOFormat(Now) & "',"
            Else
                lStrSql = lStrSql & gf_GetDecimalDate(Now) & ","
            End If

            lStrSql = lStrSql & "'" & Replace(gs_UserID, "'", "''") & "'"
            'Insert APTRansDetailID
            If UCase(gs_DataProvider) = "JET" Then
                ' Looks up the AP detail row of this transaction that carries the equity account
                ' in either account column. Its ID is written as APTransDetailID, which ties the
                ' deposit detail to that posting.
                lStrSql = lStrSql & " ,{guid {" & gf_ExecuteQueryScalar("SELECT APTransDetailID FROM APTransactionDetails WHERE APTransactionID={guid {" & pAPID & "}} AND (CreditAccountID='" & Replace(PDepositFromAcId, "'", "''") & "' OR DebitAccountID='" & Replace(PDepositFromAcId, "'", "''") & "')", Nothing, False) & "}}"
            Else
                lStrSql = lStrSql & ", '{" & gf_ExecuteQueryScalar("SELECT APTransDetailID FROM APTransactionDetails WHERE APTransactionID='" & pAPID & "' AND (CreditAccountID='" & Replace(PDepositFromAcId, "'", "''") & "' OR DebitAccountID='" & Replace(PDepositFromAcId, "'", "''") & "')", Nothing, False) & "}'"
            End If
            lStrSql = lStrSql & ");"
            gf_ExecuteQuery(lStrSql, Nothing)

        Catch oEXCEP As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the INSERT text for one APTransactionTable row and returns it as an Object holding a
    ''' String. The caller runs it inside its transaction.
    ''' </summary>
    Private Function ff_GetAPInsertQuery(ByVal pAPTransactionID As String, ByVal pTransType As String, ByVal pPayeeType As String, ByVal pTransactionAmount As Decimal) As Object

        'Purpose: To Generate query for Inserting Data in AP Table

        Dim lStrStrMemo As String
        ' The VALUES list below must keep the same order as this column list, since the values are
        ' appended one after another in this order.
        Dim lStrQry As New StringBuilder("INSERT INTO APTransactionTable (APTransactionID,TransactionType,Ref,PayeeID,PayeeType,CheckID,TransactionDate,CreatedOn,TransactionMemo,LastUpdated,LastUpdatedBy,TransactionAmount,ParentAccountID) ")

        '--------------Generate Insert query for AP table
        lStrQry.Append("VALUES (")
        ' Jet receives a {guid {...}} literal and every other provider a quoted, braced GUID. This
        ' matches the other queries in this form.
        If UCase(gs_DataProvider) = "JET" Then
            lStrQry.Append(" {guid {" & pAPTransactionID & "}},")
        Else
            lStrQry.Append(" '{" & pAPTransactionID & "}',")
        End If
        ' The transaction type is appended unquoted, as a number.
        lStrQry.Append(pTransType & ",")

        '-------Reference
        lStrQry.Append(" NULL ,")
        '-------Payee ID
        lStrQry.Append("'" & Replace(pPayeeType, "'", "''") & "'," & CStr(2) & ",")

        '--------CheckID 
        lStrQry.Append(" NULL ,")

        '----------------Transaction date 
        If UCase(gs_DataProvider) = "SQL" Then
            ' The transaction date is the balance date the user picked, not the current time.
            lStrQry.Append("'" & gf_ConvertDateToISOFormat(CDate(Me.cmbBalanceDate.Value)) & "',")
        Else
            lStrQry.Append(gf_GetDecimalDate(CDate(Me.cmbBalanceDate.Value)) & ",")
        End If

        '-------------Created on as UTC ( bqsol-2539)
        If UCase(gs_DataProvider) = "SQL" Then
            ' CreatedOn and LastUpdated are both stored in UTC, converted from the current time.
            lStrQry.Append("'" & gf_ConvertDateToISOFormat(DateTime.UtcNow) & "',")
        Else
            lStrQry.Append(gf_GetDecimalDate(DateTime.UtcNow) & ",")
        End If
        '-------Transactin Memo
        lStrStrMemo = ""
        If String.IsNullOrEmpty(lStrStrMemo.Trim) Then
            ' The memo is set to an empty string just above, so the NULL branch is the one taken.
            lStrQry.Append("NULL,")
        Else
            lStrQry.Append("'" & lStrStrMemo & "',")
        End If

        If UCase(gs_DataProvider) = "SQL" Then
            lStrQry.Append("'" & gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(Now)) & "',")
        Else
            lStrQry.Append(gf_GetDecimalDate(TimeZone.CurrentTimeZone.ToUniversalTime(Now)) & ",")
        End If

        lStrQry.Append("'" & Replace(gs_UserID, "'", "''") & "',")

        '----------------Transaction Amount
        lStrQry.Append(gf_CleanNumber(CType(pTransactionAmount, Double)) & ",")

        'ParentAccountID         
        lStrQry.Append("'" & Replace(txtAccountNo.Text.Trim, "'", "''") & "'")
        ' ParentAccountID is taken from txtAccountNo and not from the account ID the caller uses
        ' for the detail rows.
        lStrQry.Append(");")

        ' The SQL text is returned with a trailing semicolon, ready to pass to
        ' ff_ExecuteQueryTransaction.
        Return lStrQry.ToString()

    End Function

End Class
