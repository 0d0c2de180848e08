''' <summary>
''' Checks and deposits as the Accounting menu opens them: Print Checks, deposit lines in the
''' register, and the payee and depositor type filters of the Check and Deposit Details reports.
''' A company with bank account 1010, expense account 6100, vendor V1 and client C1's payments 1
''' ($100, ref CHK-11) and 2 ($50, ref R-2) received.
''' </summary>
Public Class ChecksAndDepositsTests
    Implements IDisposable

    ''' <summary>
    ''' Setup runs before every test and turns gb_NonMdi on, and Dispose turns it off again, so the
    ''' flag does not leak into other test classes.
    ''' </summary>
    Public Sub New()
        TestCompany.Open()
        gb_NonMdi = True
        gp_FloodCustomLabels("ALL")
        gp_GetReportDir()
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1010', 2, 'Checking', 0, 0), ('6100', 6, 'Rent', 0, 0)")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Landlord', -1)")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Acme', 'Active')")
        ' The two ? placeholders both take Today, one per payment row, so payment 1 ($100, ref
        ' CHK-11) and payment 2 ($50, ref R-2) share the current date.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef, IsLegacy) VALUES ('1', 'C1', ?, 100, '1', 'CHK-11', 0), ('2', 'C1', ?, 50, '2', 'R-2', 0)", Today, Today)
    End Sub

    ''' <summary>
    ''' Opens a screen through its menu key and returns the one open form of type T; Single throws
    ''' when none or more than one is open, so a screen left open by an earlier step fails the test
    ''' here.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)(ByVal ps_Key As String) As T
        Menu(ps_Key)
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    Private Shared Function ReportShown() As String
        ' Last picks the most recently opened ReportViewer, and closing it after reading txtReport
        ' means a later call cannot read the same viewer again.
        Dim lf As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "ReportViewer")
        Dim ls As String = lf.Controls("txtReport").Text
        lf.Close()
        Return ls
    End Function

    ''' <summary>Both payments deposited to 1010 through Make Deposits.</summary>
    Private Shared Sub DepositBoth()
        Dim lf As frmAPDeposits = Opened(Of frmAPDeposits)("kMakeDeposits")
        lf.cmbBankAccount.SelectedRow = lf.cmbBankAccount.Rows.First(Function(r) CStr(r.Cells("AccountID").Value) = "1010")
        ' DoEvents lets the messages raised by choosing account 1010 run before Select All and
        ' Apply are clicked.
        Application.DoEvents()
        ClickTool(lf, "kSelectAll")
        ClickTool(lf, "kApply")
        lf.Close()
    End Sub

    <Fact>
    Public Sub PrintChecks_PrintsTheAccountsUnprintedChecksByNumber_AndMarksThemPrinted()
        ' A $75 check numbered 2001 to V1 is saved first, so Print Checks has exactly one
        ' unprinted check for account 1010.
        Dim lw As frmWriteChecks = Opened(Of frmWriteChecks)("kWriteChecks")
        lw.cmbBankAccount.Value = "1010"
        lw.txtCheckNo.Text = "2001"
        lw.cmbPayee.Value = "V1"
        CType(lw.gridLines.DataSource, DataTable).Rows.Add("6100", 75D, "Rent")
        ClickTool(lw, "kSave")
        lw.Close()

        Dim lf As frmPrintChecks = Opened(Of frmPrintChecks)("kPrintChecks")
        lf.cmbBankAccount.Value = "1010"
        ' Each grid row is flattened to CheckID|PayeeID|amount, so the single row must read
        ' 2001|V1|75.
        Assert.Equal({"2001|V1|75"}, lf.gridChecks.Rows.Select(Function(r) r.Cells("CheckID").Value & "|" & r.Cells("PayeeID").Value & "|" & CDec(r.Cells("TransactionAmount").Value)).ToArray())
        ClickTool(lf, "kPrint")
        Dim ls As String = ReportShown()
        Assert.Contains("Accounts Payable\Checks.rpt", ls)
        ' The report's selection formula limits the print to the chosen bank account and to the
        ' check numbers that were listed.
        Assert.Contains("{APTransactionTable.ParentAccountID} = '1010' AND {APTransactionTable.CheckID} IN ['2001']", ls)
        Assert.Equal("-1", Scalar("SELECT IsPrinted FROM APTransactionTable WHERE CheckID = '2001'"))
        ' Once printed, the check is marked IsPrinted -1 and drops out of the grid, so it is not
        ' offered for printing again.
        Assert.Equal(0, lf.gridChecks.Rows.Count)
    End Sub

    <Fact>
    Public Sub DepositLines_CarryThePaymentsRefAndDepositor_AndFollowThePaymentsInTheRegister()
        DepositBoth()
        Using lr As New frmAccountRegister(cUnDepositedFundAccount, "Other Current Asset")
            ' The balance is a running total: +100 gives 100, +50 gives 150, depositing CHK-11
            ' takes 100 off for 50, and depositing R-2 takes 50 off for 0.
            Assert.Equal({"Payment|CHK-11|C1|100", "Payment|R-2|C1|150", "Deposit|CHK-11|C1|50", "Deposit|R-2|C1|0"},
                         lr.gridRegister.Rows.Select(Function(r) r.Cells("TransactionType").Text & "|" & r.Cells("Ref").Value & "|" & r.Cells("PayeeID").Value & "|" & CDec(r.Cells("Balance").Value)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DepositorAndPayeeTypeFilters_SelectByTheTypesNumber()
        DepositBoth()
        ' A check row with PayeeType 0 gives the Payee Type filter a value to offer; each case
        ' holds a menu key, the filter column and the expected formula.
        Exec("INSERT INTO APTransactionTable (APTransactionID, TransactionType, PayeeType, PayeeID, CheckID) VALUES (?, 1, 0, 'V1', '2001')", Guid.NewGuid())
        For Each ls_Case As String() In {New String() {"mnuap4", "Depositor Type", "{DepositDetails.DepositorType} = 2"}, New String() {"mnuap3", "Payee Type", "{APTransactionTable.PayeeType} = 0"}}
            Menu(ls_Case(0))
            With frmRptFilter.DefInstance
                ' The first row with text in the type column is picked and All is unticked, so the
                ' formula has to include the filter; the expected formulas compare the type's
                ' number, not its text.
                .cmbFilter3.SelectedRow = .cmbFilter3.Rows.First(Function(r) r.Cells(ls_Case(1)).Text <> "")
                .chkAll3.Checked = False
                Assert.Equal(ls_Case(2), .ff_SelectionFormula())
            End With
        Next
    End Sub

    <Fact>
    Public Sub DeletingADeposit_TakesItsReconciledLineOutOfTheReconciliation()
        DepositBoth()
        ' The draft reconciliation's Debits of 150 equals the two deposited payments ($100 + $50),
        ' and every 1010 detail line is marked cleared against it.
        Exec("INSERT INTO Reconciliation (ReconID, AccountID, Debits, IsDraftRecon) VALUES (?, '1010', 150, -1)", Guid.NewGuid())
        Exec("UPDATE APTransactionDetails SET ReconID = (SELECT ReconID FROM Reconciliation), IsCleared = -1 WHERE ThisAccountID = '1010'")
        Dim lf As frmAPDeposits = Opened(Of frmAPDeposits)("kMakeDeposits")
        lf.utcDeposits.Tabs(1).Selected = True
        ' gridPreviousDeposits is not public, so it is read by reflection after the second tab is
        ' shown, and its first row is selected for deletion.
        CType(lf.GetType().GetProperty("gridPreviousDeposits", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lf), Infragistics.Win.UltraWinGrid.UltraGrid).Rows(0).Selected = True
        Using ld As New Dialogs() With {.Answer = AddressOf DialogJobsTests.Yes}
            ClickTool(lf, "kDelete")
        End Using
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Deposit"))
        ' Deleting the deposit removes it and takes its cleared amount off the reconciliation, so
        ' Debits goes from 150 to 0.
        Assert.Equal(0.0, CDbl(Scalar("SELECT Debits FROM Reconciliation")))
    End Sub

    <Fact>
    Public Sub MakeDeposits_AnUnselectedLineLeavesTheTotal()
        Dim lf As frmAPDeposits = Opened(Of frmAPDeposits)("kMakeDeposits")
        ' A new row with SEL 0 and an amount of 20 is committed; an unselected line must not count
        ' toward the deposit total.
        Dim lr As Infragistics.Win.UltraWinGrid.UltraGridRow = lf.gridUnDepositedPayments.DisplayLayout.Bands(0).AddNew()
        lr.Cells("FromAccount").Value = "6100"
        lr.Cells("SEL").Value = 0
        lr.Cells("PayAmt").Value = 20
        Assert.True(lr.Update())
        Assert.Equal(0.0, CDbl(lf.lblDepositTotal.Text))
    End Sub

    <Fact>
    Public Sub MakeDeposits_TickingALineWithNoAmountLeavesTheTotal()
        ' Payment 3 has no PayAmt, so ticking it has no amount to add.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayMethod, IsLegacy) VALUES ('3', 'C1', ?, '1', 0)", Today)
        Dim lf As frmAPDeposits = Opened(Of frmAPDeposits)("kMakeDeposits")
        Dim lc As Infragistics.Win.UltraWinGrid.UltraGridCell = lf.gridUnDepositedPayments.Rows.First(Function(r) CStr(r.Cells("PayID").Value) = "3").Cells("SEL")
        lc.Value = 1
        Using ld As New Dialogs()
            ' The CellChange handler is invoked directly with the SEL cell, just as the grid
            ' raises it on an edit; Dialogs absorbs any message it shows.
            lf.GetType().GetMethod("gridUnDepositedPayments_CellChange", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lf, {lf.gridUnDepositedPayments, New Infragistics.Win.UltraWinGrid.CellEventArgs(lc)})
        End Using
        Assert.Equal(0.0, CDbl(lf.lblDepositTotal.Text))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Windows left open by a test are closed so that the next test's Single lookup in Opened
        ' does not find them.
        CloseWindows()
        gb_NonMdi = False
    End Sub

End Class
