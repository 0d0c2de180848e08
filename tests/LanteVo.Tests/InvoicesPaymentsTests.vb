' Exercises billing on a fresh company. The constructor seeds two clients, each with one active
' project, plus a billable employee, activity and expense. Helpers write invoices, time entries,
' expenses and schedule stages straight to the tables. Each test then opens a screen through the
' main window's menu or explorer, drives its grid cells and toolbar, and checks what the screen
' shows and what was stored. Dialogs captures message boxes so their text can be asserted. Dispose
' closes every window and the global connection.
Imports LanteVo.BQTimeEntry

''' <summary>
''' Billing from the main window on a company made from the schema: invoices made by the invoice
''' wizard (Billing Review) by each project's billing method, payments received and applied to the
''' client's invoices (Receive Payments), the balance Invoice Review shows, and the collection
''' letters for the invoices still owed.
''' </summary>
Public Class InvoicesPaymentsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this seeding runs before every test on a newly
    ''' opened company.
    ''' </summary>
    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        gp_GetReportDir()
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Acme')")
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C2', 'Bolt')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectStatus) VALUES ('P1', 'Alpha', 'C1', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectStatus) VALUES ('P2', 'Beta', 'C2', 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpBillRate, Status) VALUES ('E1', 'Ann', 'Lee', 100, 'Active')")
        ' -1 is the Visual Basic True value, marking the activity and the expense billable.
        Exec("INSERT INTO Activity (ActivityID, ActivityBillable) VALUES ('A1', -1)")
        Exec("INSERT INTO Expense (ExpID, ExpBillable) VALUES ('EX1', -1)")
    End Sub

    ''' <summary>An invoice of one line, as the program writes one.</summary>
    Private Shared Sub Invoice(ByVal ps_Num As String, ByVal ps_Proj As String, ByVal ps_Client As String, ByVal pd_Amount As Decimal, ByVal pi_DaysOld As Integer)
        Dim ldt As DataTable = frmManInv.NewLines()
        ldt.Rows.Add("FEE", "Services", pd_Amount, 0D, pd_Amount, 0, DBNull.Value)
        ' The invoice is dated pi_DaysOld days back, which the collections test uses to make
        ' invoices overdue.
        frmManInv.WriteInvoice(ps_Proj, ps_Client, ps_Num, Date.Today.AddDays(-pi_DaysOld), ldt.Select(), True, False)
    End Sub

    ''' <summary>A time entry of E1 (approval status 2: approved).</summary>
    Private Shared Sub Time(ByVal ps_Proj As String, ByVal pd_Hours As Double, ByVal pi_Approval As Integer, Optional ByVal pi_Bill As Integer = -1)
        ' Entries are dated yesterday at rate 100; pi_Bill defaults to -1 (billable), and passing
        ' 0 gives time the wizard must not bill.
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, TEBill, ApprovalStatus, TEDescription) VALUES (?, 'E1', ?, 'A1', ?, ?, 100, ?, ?, 'Design')",
             Guid.NewGuid, ps_Proj, Date.Today.AddDays(-1), pd_Hours, pi_Bill, pi_Approval)
    End Sub

    ''' <summary>An approved expense: units, cost and markup percent, charged with the markup.</summary>
    Private Shared Sub Expense(ByVal ps_Proj As String, ByVal pd_Units As Double, ByVal pd_Cost As Decimal, ByVal pd_Markup As Decimal)
        ' The stored charge comes from the program's own ExpenseCharge, so it agrees with what the
        ' screens compute: 2 units at 20 with 0% markup is 40, and 1 unit at 30 with 10% markup is
        ' 33.
        Exec("INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ElUnits, ELCost, ELMarkup, ELChgAmt, ELBillable, ApprovalStatus, ELDescription) VALUES (?, 'E1', ?, 'EX1', ?, ?, ?, ?, ?, -1, 2, 'Prints')",
             Guid.NewGuid, ps_Proj, Date.Today.AddDays(-1), pd_Units, pd_Cost, pd_Markup, TEData.ExpenseCharge(pd_Units, pd_Cost, pd_Markup))
    End Sub

    Private Shared Sub Schedule(ByVal ps_Proj As String, ByVal pi_DaysFromNow As Integer, ByVal pd_Amount As Decimal)
        ' BSBilled 0 leaves the stage unbilled; a negative pi_DaysFromNow gives a stage already
        ' due, a positive one a stage not yet due.
        Exec("INSERT INTO BillingSchedule (BSID, ProjectID, BSDate, BSDescription, BSAmount, BSBilled) VALUES (?, ?, ?, 'Stage', ?, 0)", Guid.NewGuid, ps_Proj, Date.Today.AddDays(pi_DaysFromNow), pd_Amount)
    End Sub

    ''' <summary>Receive Payments with the payment picked whose invoices are shown below it.</summary>
    Private Shared Function Payments(ByVal ps_PayID As String) As frmPayment
        Menu("mnuBillingApply")
        Dim lf As frmPayment = frmPayment.DefInstance
        ' Making the payment row active is what brings its client's invoices into gridInv below
        ' it; First throws if no payment has that PayID.
        lf.gridP.ActiveRow = lf.gridP.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().First(Function(r) r.Cells("PayID").Value & "" = ps_PayID)
        Return lf
    End Function

    Private Shared Function Owed(ByVal ps_Num As String) As Decimal
        ' Reads the invoice's Balance by number; Rows(0) requires the invoice to exist.
        Return CDec(TEData.Invoices(cnGlobal, "TransactionInvNum = ?", ps_Num).Rows(0)("Balance"))
    End Function

    <Fact>
    Public Sub InvoiceWizard_InvoicesTheTickedProjects_FromTheirApprovedTimeExpensesAndScheduleDue()
        Exec("UPDATE Project SET ProjectConType = 'Hourly' WHERE ProjectID = 'P1'")
        Exec("UPDATE Project SET ProjectConType = 'Fixed', ProjectConAmt = 1000 WHERE ProjectID = 'P2'")
        ' P1 is hourly with 2 approved billable hours, 1 unapproved hour, 4 approved hours marked
        ' not billable, and an expense of 2 units at 20.
        Time("P1", 2, 2) : Time("P1", 1, 0) : Time("P1", 4, 2, 0) : Expense("P1", 2, 20D, 0D)
        ' P2 is fixed at 1000, with 3 approved hours, a 500 stage due yesterday and a 500 stage
        ' due in 30 days.
        Time("P2", 3, 2) : Schedule("P2", -1, 500D) : Schedule("P2", 30, 500D)
        ExplorerItem("Invoice")
        Dim lf As frmBillRev = frmBillRev.DefInstance
        ' Trace: P1 is 2 h × 100 = 200 plus the 40 expense, giving 240; P2 lists its 3 hours but
        ' its amount is only the 500 stage that is due.
        Dim ls_Rows As Func(Of String) = Function() String.Join(";", lf.gridBR.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(
            Function(r) r.Cells("ProjectID").Value & ":" & CDec(r.Cells("Hours").Value) & "h " & CDec(r.Cells("TimeAmt").Value) & "+" & CDec(r.Cells("ExpAmt").Value) & "=" & CDec(r.Cells("Total").Value)))
        ' Approved billable time at its rate and the expense; the fixed fee's stage that is due.
        Assert.Equal("P1:2h 200+40=240;P2:3h 500+0=500", ls_Rows())
        ' Ticking Bill on every row selects both projects for invoicing.
        For Each lo_Row As Infragistics.Win.UltraWinGrid.UltraGridRow In lf.gridBR.Rows
            lo_Row.Cells("Bill").Value = True
        Next
        Using lo_Seen As New Dialogs()
            Assert.True(ClickTool(lf, "kCreateInvoices"))
            ' The captured messages are passed as the failure text so a wrong message shows up in
            ' the test output.
            Assert.True(lo_Seen.Saw("Invoices created: 1, 2."), String.Join("/", lo_Seen.Seen))
        End Using
        ' Invoice numbers follow the grid order; FixedFee is -1 only on P2's invoice.
        Assert.Equal("1:P1:240:0;2:P2:500:-1", String.Join(";", TEData.Table(cnGlobal, "SELECT TransactionInvNum, ProjectID, TransactionInvBillAmt, FixedFee FROM TransactionTable ORDER BY TransactionInvNum").Rows.Cast(Of DataRow)().Select(
            Function(r) r(0) & ":" & r(1) & ":" & CDec(r(2)) & ":" & r(3))))
        ' The time and expense billed are marked with their invoice; unapproved or unbillable time and a stage not yet due wait.
        Assert.Equal("2|0|1", Scalar("SELECT COUNT(*) FROM TimeEntry WHERE TransactionID IS NULL") & "|" & Scalar("SELECT COUNT(*) FROM ExpenseLog WHERE TransactionID IS NULL") & "|" & Scalar("SELECT COUNT(*) FROM BillingSchedule WHERE BSBilled = 0"))
        ' Once everything due has been billed, the review grid has no rows left.
        Assert.Equal("", ls_Rows())
        lf.Close()
    End Sub

    <Fact>
    Public Sub BillingMethods_CapTheTimeAtTheContract_OrBillAShareOrRecurringFee_AndCostPlusBillsExpensesAtCost()
        Dim ls_Bill As Func(Of String, String) = Function(ps_Proj)
                                                     ' InvoiceLines works out the lines without writing
                                                     ' an invoice; the "0.##" format drops zero decimals,
                                                     ' so 400.00 prints as 400.
                                                     Dim ldt As DataTable = frmBillRev.InvoiceLines(ps_Proj, Date.Today, False, New List(Of Object))
                                                     Return String.Join(";", ldt.Rows.Cast(Of DataRow)().Select(Function(r) r("ManInvItemID") & "=" & Format(CDec(r("ManInvDetailTot")), "0.##")))
                                                 End Function
        ' An invoice of 100 from ten days ago counts as already billed against P1's contract.
        Invoice("1", "P1", "C1", 100D, 10)
        Exec("UPDATE Project SET ProjectConType = 'Hourly Not To Exceed', ProjectConAmt = 250 WHERE ProjectID = 'P1'")
        ' 3 h × 100 = 300 of time, with 250 − 100 = 150 left under the cap, gives an adjustment of
        ' 300 − 150 = 150 taken off.
        Time("P1", 3, 2)
        ' 300 of time, with 100 billed before, within a contract of 250.
        Assert.Equal("A1=300;Adjustment=-150", ls_Bill("P1"))

        Exec("INSERT INTO Budget (BudgetID) VALUES ('B2')")
        ' Budget B2 holds 10 hours of A1, which is the denominator of the percentage method.
        Exec("INSERT INTO BudgetActivity (LineID, BudgetID, ActivityID, BAHours) VALUES (?, 'B2', 'A1', 10)", Guid.NewGuid)
        Exec("UPDATE Project SET ProjectConType = 'Percentage', ProjectConAmt = 1000, BudgetID = 'B2' WHERE ProjectID = 'P2'")
        ' The expense is 1 unit at 30 with 10% markup, which is 33.
        Time("P2", 4, 2) : Expense("P2", 1, 30D, 10D)
        ' 4 of 10 budgeted hours worked: 40% of the contract; the time listed at no charge.
        Assert.Equal("A1=0;Fee=400;EX1=33", ls_Bill("P2"))
        ' With 'Recurring + Expense' the fee is the flat 75 and the marked-up expense is still
        ' billed; plain 'Recurring' below drops the expense line.
        Exec("UPDATE Project SET ProjectConType = 'Recurring + Expense', ProjectConAmt = 75 WHERE ProjectID = 'P2'")
        Assert.Equal("A1=0;Fee=75;EX1=33", ls_Bill("P2"))
        Exec("UPDATE Project SET ProjectConType = 'Recurring' WHERE ProjectID = 'P2'")
        Assert.Equal("A1=0;Fee=75", ls_Bill("P2"))
        Exec("UPDATE Project SET ProjectConType = 'Cost + Fixed Fee' WHERE ProjectID = 'P2'")
        ' With 'Cost + Fixed Fee' the stage due today (60) comes first, then time at cost (4 × 100
        ' = 400) and the expense at 30 with no markup.
        Schedule("P2", 0, 60D)
        Assert.Equal("Schedule=60;A1=400;EX1=30", ls_Bill("P2"))
    End Sub

    <Fact>
    Public Sub PaymentOfPartOfAnInvoice_AppliedInReceivePayments_LeavesTheRestOwedInInvoiceReview()
        Invoice("1", "P1", "C1", 300D, 0)
        Invoice("2", "P2", "C2", 80D, 0)
        ' A payment of 100 from C1; C2's invoice 2 must not be offered against it.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('1', 'C1', ?, 100, '2')", Date.Today)
        Dim lf As frmPayment = Payments("1")
        ' Only the client's own invoices are offered.
        Assert.Equal(1, lf.gridInv.Rows.Count)
        ' Ticking Pay applies as much of the payment as the invoice can take: all 100, since 300
        ' is owed, leaving 300 − 100 = 200.
        lf.gridInv.Rows(0).Cells("Pay").Value = True
        Assert.Equal(100D, CDec(lf.gridInv.Rows(0).Cells("Applied").Value))
        Assert.Contains("C1 owes 200.00", lf.lblInv.Text)
        Assert.True(ClickTool(lf, "kSave"))
        lf.Close()

        Menu("mnuBillingInvoiceReview")
        With frmInvRev.DefInstance
            ' Each review row reads amount/paid/balance; C2's invoice is untouched by C1's
            ' payment.
            Assert.Equal("1:300/100/200;2:80/0/80", String.Join(";", .gridIR.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(
                Function(r) r.Cells("TransactionInvNum").Value & ":" & CDec(r.Cells("TransactionInvBillAmt").Value) & "/" & CDec(r.Cells("Paid").Value) & "/" & CDec(r.Cells("Balance").Value))))
            .Close()
        End With
    End Sub

    <Fact>
    Public Sub Applications_MoreThanThePaymentAreRefused_AndADeletedPaymentNoLongerPays()
        Invoice("1", "P1", "C1", 300D, 0)
        Invoice("3", "P1", "C1", 50D, 0)
        ' Two C1 invoices of 300 and 50 against a payment of 120.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('1', 'C1', ?, 120, '2')", Date.Today)
        Dim lf As frmPayment = Payments("1")
        Using lo_Seen As New Dialogs()
            ' Applying 100 to the first invoice leaves 20 of the payment.
            lf.gridInv.Rows(0).Cells("Applied").Value = 100D
            ' A ticked invoice takes what is left of the payment.
            lf.gridInv.Rows(1).Cells("Pay").Value = True
            Assert.Equal(20D, CDec(lf.gridInv.Rows(1).Cells("Applied").Value))
            ' 100 + 50 = 150 exceeds the 120 paid, so saving is refused and invoice 1 still owes
            ' the full 300.
            lf.gridInv.Rows(1).Cells("Applied").Value = 50D
            ClickTool(lf, "kSave")
            Assert.True(lo_Seen.Saw("more than the payment"))
            Assert.Equal(300D, Owed("1"))
            ' 100 + 20 = 120 fits the payment, giving balances of 300 − 100 = 200 and 50 − 20 =
            ' 30.
            lf.gridInv.Rows(1).Cells("Applied").Value = 20D
            ClickTool(lf, "kSave")
            Assert.Equal("200/30", Owed("1") & "/" & Owed("3"))

            ' Answer sets Yes on the confirmation box before Dialogs closes it, so the delete goes
            ' ahead.
            lo_Seen.Answer = Sub(f) f.DialogResult = DialogResult.Yes
            ClickTool(lf, "kDelete")
        End Using
        ' Deleting the payment removes its applications, so both invoices owe their full amounts
        ' again.
        Assert.Equal("300/50", Owed("1") & "/" & Owed("3"))
        lf.Close()
    End Sub

    <Fact>
    Public Sub Collections_OpensALetterForEachOverdueInvoiceStillOwed()
        ' Invoices 1 and 2 are 40 days old and invoice 3 is 5 days old.
        Invoice("1", "P1", "C1", 300D, 40)
        Invoice("2", "P2", "C2", 200D, 40)
        Invoice("3", "P1", "C1", 90D, 5)
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('1', 'C1', ?, 300, '2')", Date.Today)
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('2', 'C2', ?, 50, '2')", Date.Today)
        ' C1's 300 clears invoice 1, and C2's 50 leaves 200 − 50 = 150 on invoice 2; invoice 3 is
        ' within 30 days, so only invoice 2 should get a letter.
        TEData.ApplyPayment(cnGlobal, "1", "1", 300D, Date.Today)
        TEData.ApplyPayment(cnGlobal, "2", "2", 50D, Date.Today)

        Menu("kCollections")
        With frmRptFilter.DefInstance
            Assert.True(.Visible)
            .cmbAgingDays.Value = "30"
            .cmdPreview.PerformClick()
        End With
        ' The letters open as forms named WordDocument, and their text is read from each form's
        ' first control.
        Dim la_Letters As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name = "WordDocument").ToList()
        Try
            Assert.Equal(1, la_Letters.Count)
            Dim ls_Text As String = la_Letters(0).Controls(0).Text
            Assert.Contains("Bolt", ls_Text)
            Assert.Contains("invoice 2 of", ls_Text)
            Assert.Contains(Format(150D, "c") & " is owed", ls_Text)
        Finally
            ' Runs in Finally so the letters and the filter window are closed even when an
            ' assertion fails.
            la_Letters.ForEach(Sub(f) f.Close())
            frmRptFilter.DefInstance.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BillingSchedule_WithItsLastColumnActive_StillShowsTheDateColumn()
        Schedule("P2", 0, 100D)
        Menu("mnuBillingSchedule")
        Dim lf As frmBillSched = frmBillSched.DefInstance
        lf.cmbProject.Value = "P2"
        ' fp_Fill is private, so reflection loads the chosen project's schedule into the grid.
        lf.GetType().GetMethod("fp_Fill", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lf, Nothing)
        Dim lo_View As DataGridView = lf.gridProgPay.Controls.OfType(Of DataGridView)().Single()
        Assert.Equal("BSDate", lo_View.Columns(0).Name)
        ' At some widths the columns sized to the grid round a pixel over it.
        lf.gridProgPay.Dock = DockStyle.None
        For li_Width As Integer = 600 To 630
            lf.gridProgPay.Width = li_Width
            Application.DoEvents()
            ' Moving from the first cell to the last makes the view scroll sideways if the last
            ' column does not fit; DisplayedColumnCount(True) counts only fully shown columns, so
            ' equality means none was pushed off.
            lo_View.CurrentCell = lo_View.Rows(0).Cells(0)
            lo_View.CurrentCell = lo_View.Rows(0).Cells(lo_View.ColumnCount - 1)
            Application.DoEvents()
            Assert.Equal(lo_View.ColumnCount, lo_View.DisplayedColumnCount(True))
        Next
        ' Saving rebuilds the grid, so the column count is checked again afterwards.
        Assert.True(ClickTool(lf, "kSave"))
        Assert.Equal(lo_View.ColumnCount, lo_View.DisplayedColumnCount(True))
        lf.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        ' Closes the global connection so the next test's company opens on a fresh one.
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
