''' <summary>
''' What a new company file holds for the accounting rules to work: the fixed accounts the program
''' books to and the account types the rules read.
''' </summary>
Public Class CompanySchemaTests

    <Fact>
    Public Sub NewCompany_HoldsTheFixedAccounts_UndepositedFundsDebitAndTheLiabilitiesCredit()
        TestCompany.Open()
        Dim ls_Type As String = ""

        Assert.True(gf_IsBalanceSheetAccount(ls_Type, False, cUnDepositedFundAccount))
        Assert.Equal("DEBIT", gf_IsCreditOrDebitAccount(ls_Type, False, cUnDepositedFundAccount))
        For Each ls_Account As String In New String() {cDefaultRetainerLiabilityAccount, cMainServiceTax, cServiceTax, cMainExpenseTax, cExpenseTax}
            Assert.True(gf_IsBalanceSheetAccount(ls_Type, False, ls_Account), ls_Account)
            Assert.Equal("CREDIT", gf_IsCreditOrDebitAccount(ls_Type, False, ls_Account))
        Next
        ' An income account the user adds stays off the balance sheet.
        Assert.False(gf_IsBalanceSheetAccount("Income", True, ""))
    End Sub

    <Fact>
    Public Sub BankAccount_TakesDepositsAndChecks_OtherAccountsJournalEntries()
        TestCompany.Open()
        gf_ExecuteQuery("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, IsSystemType) VALUES ('10100', 2, 'Checking', 0, 0)", Nothing)

        Assert.Equal(CInt(TransactionType.Deposit), gf_GetTransactionType("10100", "", "", "", "1", False, True, False, False, ""))
        Assert.Equal(CInt(TransactionType.Check), gf_GetTransactionType("10100", "", "", "1", "", False, True, False, False, ""))
        Assert.Equal(CInt(TransactionType.JournalEntry), gf_GetTransactionType(cUnDepositedFundAccount, "", "", "", "1", False, True, False, False, ""))
    End Sub

End Class
