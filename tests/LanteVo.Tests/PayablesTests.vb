Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' Payables as the Accounting menu opens them: vendor bills with their expense lines posted to
''' accounts payable, Pay Vendor Bills paying open bills from the bank, Write Checks; the
''' registers, balances and the AP reports' look-ups that show them. A company with bank account
''' 1010, expense accounts 6000 and 6100, vendors V1 and V2 and employee E1.
''' </summary>
Public Class PayablesTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        ' Set before any screen opens and cleared again in Dispose.
        gb_NonMdi = True
        gp_FloodCustomLabels("ALL")
        ' 1010 is the bank account and 6000 and 6100 the expense accounts the tests post to.
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1010', 2, 'Checking', 0, 0), ('6000', 6, 'Supplies', 0, 0), ('6100', 6, 'Rent', 0, 0)")
        ' IsSub -1 marks V1 and V2 as the vendors; E1 below has 0.
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Paper Co', -1), ('V2', 'Landlord', -1)")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E1', 'Ann', 'Lee', 0)")
    End Sub

    ''' <summary>Clicks a tool of the screen's toolbar TB.</summary>
    Private Shared Sub Click(ByVal po_Form As Form, ByVal po_TB As UltraToolbarsManager, ByVal ps_Key As String)
        ' Builds a ToolClickEventArgs for the named tool and passes it to the handler. If a screen
        ' has no TB_ToolClick, GetMethod gives Nothing and the call fails.
        po_Form.GetType().GetMethod("TB_ToolClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(po_Form, {po_TB, New ToolClickEventArgs(po_TB.Tools(ps_Key), Nothing)})
    End Sub

    ''' <summary>The window the Accounting menu item opens.</summary>
    Private Shared Function Opened(Of T As Form)(ByVal ps_Key As String) As T
        Menu(ps_Key)
        ' Single throws if the menu left no such form open, or more than one.
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    Private Shared Function Balance(ByVal ps_Account As String) As Double
        Return gf_AccountBalance(ps_Account)
    End Function

    ''' <summary>What a look-up of the filter dialog lists, as the report menu item fills it.</summary>
    Private Shared Function Listed(ByVal ps_Menu As String, ByVal ps_Column As String) As String()
        Menu(ps_Menu)
        ' Reads the dialog's default instance, so the menu click must already have bound
        ' cmbFilter2.
        Return CType(frmRptFilter.DefInstance.cmbFilter2.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(ps_Column))).ToArray()
    End Function

    ''' <summary>A bill entered as the user does: a new row, its vendor and number, and its expense lines.</summary>
    Private Shared Sub EnterBill(ByVal lf As frmVendorBills, ByVal ps_Vendor As String, ByVal ps_Number As String, ByVal ParamArray pa_Lines() As Object)
        Click(lf, lf.TB, "kNew")
        lf.gridVendorBill.ActiveRow.Cells("VendorID").Value = ps_Vendor
        lf.gridVendorBill.ActiveRow.Cells("BillNumber").Value = ps_Number
        ' Lines come in pairs of account and amount; an odd count makes pa_Lines(i + 1) run past
        ' the end.
        For i As Integer = 0 To pa_Lines.Length - 1 Step 2
            ' Rows go straight into the table bound to the lines grid; the bill's amount is
            ' expected to follow from them on save.
            CType(lf.gridBillLines.DataSource, DataTable).Rows.Add(pa_Lines(i), pa_Lines(i + 1))
        Next
    End Sub

    <Fact>
    Public Sub VendorBill_IsPostedToPayablesDueOnItsDueDate_AndListedForTheAPReports()
        Dim lf As frmVendorBills = Opened(Of frmVendorBills)("kVendorBills")
        ' Lines of 240.5 on 6000 and 100 on 6100, for a bill of 340.5.
        EnterBill(lf, "V1", "B-7", "6000", 240.5D, "6100", 100D)
        Click(lf, lf.TB, "kSave")
        Dim lo As DataRow = gf_GetDataTable("SELECT * FROM VendorBill", cnGlobal).Rows(0)
        ' The due date is expected 30 days from today, and payables holds the bill as a negative
        ' balance.
        Assert.Equal("340.5|" & Today.AddDays(30), CDec(lo("BillAmount")) & "|" & CDate(lo("BillDueDate")))
        Assert.Equal(-340.5, Balance(cAccountsPayable))
        Assert.Equal(240.5, Balance("6000"))
        Assert.Equal(CStr(Today.AddDays(30)), CStr(CDate(Scalar("SELECT DueDate FROM APTransactionDetails WHERE ThisAccountID = ?", cAccountsPayable))))

        ' A line changed later replaces what was posted.
        CType(lf.gridBillLines.DataSource, DataTable).Rows(1)("Amount") = 150D
        ' Saving with the 6100 line raised from 100 to 150 must replace the earlier posting.
        ' Payables becomes -(240.5 + 150) = -390.5 rather than gaining a second bill.
        Click(lf, lf.TB, "kSave")
        lf.Close()
        Assert.Equal(-390.5, Balance(cAccountsPayable))
        Assert.Equal(150.0, Balance("6100"))
        ' The mnuAP16 filter look-up lists the one bill by its number.
        Assert.Equal({"B-7"}, Listed("mnuAP16", "Bill Number"))
    End Sub

    <Fact>
    Public Sub VendorBillSavedByAnsweringYesOnRefresh_IsPostedWithItsLine()
        Dim lf As frmVendorBills = Opened(Of frmVendorBills)("kVendorBills")
        ' Entered but not saved; the loop's first pass stores it through the Refresh prompt.
        EnterBill(lf, "V1", "B-100", "6000", 120D)
        ' Then, once stored, its line changed: the bill's amount follows it.
        For Each ld_Amount As Decimal In {120D, 150D}
            CType(lf.gridBillLines.DataSource, DataTable).Rows(0)("Amount") = ld_Amount
            ' The prompt is answered through RecordScreenTests.Reply(""), and Refresh saves. The
            ' first pass stores the bill at 120, the second stores the line changed to 150, and
            ' both times payables and 6000 follow the line.
            Using ld As New Dialogs() With {.Answer = RecordScreenTests.Reply("")}
                Click(lf, lf.TB, "kRefresh")
                Assert.True(ld.Saw("Save the changes?"))
            End Using
            Assert.Equal(-ld_Amount, CDec(Balance(cAccountsPayable)))
            Assert.Equal(ld_Amount, CDec(Balance("6000")))
        Next
    End Sub

    <Fact>
    Public Sub PayVendorBills_WritesOnePaymentPerVendorFromTheBank_AndWhatIsStillOwedStaysOpen()
        Dim lf As frmVendorBills = Opened(Of frmVendorBills)("kVendorBills")
        ' V1 owes 100 and 50 on two bills, and V2 owes 1000 on R-1.
        EnterBill(lf, "V1", "B-1", "6000", 100D)
        EnterBill(lf, "V1", "B-2", "6000", 50D)
        EnterBill(lf, "V2", "R-1", "6100", 1000D)
        Click(lf, lf.TB, "kSave")
        lf.Close()

        Dim lp As frmPayBills = Opened(Of frmPayBills)("kPayVendorBills")
        lp.cmbBankAccount.Value = "1010"
        lp.txtCheckNo.Text = "1001"
        Dim ldt As DataTable = CType(lp.gridBills.DataSource, DataTable)
        For Each lRow As DataRow In ldt.Rows
            lRow("SEL") = True
            ' Only 400 of R-1's 1000 is paid; V1's two bills are paid in full.
            If CStr(lRow("BillNumber")) = "R-1" Then lRow("Pay") = 400D
        Next
        Click(lp, lp.TB, "kPay")
        ' Only the partly paid R-1 stays listed after paying.
        Assert.Equal({"R-1"}, CType(lp.gridBills.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("BillNumber"))).ToArray())
        lp.Close()

        ' The bank pays out 150 + 400 = 550, and payables falls from 1150 to 600.
        Assert.Equal(-550.0, Balance("1010"))
        Assert.Equal(-600.0, Balance(cAccountsPayable))
        ' One check per vendor: V1's two bills share check 1001 for 150, and V2's payment takes
        ' the next number, 1002, for 400.
        Assert.Equal("150|400", Scalar("SELECT TransactionAmount FROM APTransactionTable WHERE CheckID = '1001' AND PayeeID = 'V1'") & "|" & Scalar("SELECT TransactionAmount FROM APTransactionTable WHERE CheckID = '1002' AND PayeeID = 'V2'"))
        Assert.Equal("400", Scalar("SELECT BillPaidAmount FROM VendorBill WHERE BillNumber = 'R-1'"))
        Assert.Equal({"1001", "1002"}, Listed("mnuAP3", "Check Number"))
    End Sub

    <Fact>
    Public Sub WriteChecks_PaysThePayeeFromTheBank_AndTheRegisterShowsIt_ButNotWithoutAPayee()
        Dim lf As frmWriteChecks = Opened(Of frmWriteChecks)("kWriteChecks")
        lf.cmbBankAccount.Value = "1010"
        lf.txtCheckNo.Text = "2001"
        ' The payee type at index 1; the stored row is expected with PayeeType 1.
        lf.cmbPayeeType.SelectedIndex = 1
        lf.txtMemo.Text = "March parking"
        CType(lf.gridLines.DataSource, DataTable).Rows.Add("6100", 75D, "Parking")
        ' The first save has no payee, so it must be refused with a message and write no row.
        Using lo_Seen As New Dialogs()
            Click(lf, lf.TB, "kSave")
            Assert.True(lo_Seen.Saw("Please select whom the check pays."))
        End Using
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM APTransactionTable"))
        lf.cmbPayee.Value = "E1"
        Click(lf, lf.TB, "kSave")
        ' A successful save empties the lines grid.
        Assert.Equal(0, CType(lf.gridLines.DataSource, DataTable).Rows.Count)
        lf.Close()

        Assert.Equal(-75.0, Balance("1010"))
        Assert.Equal(75.0, Balance("6100"))
        Dim lo As DataRow = gf_GetDataTable("SELECT * FROM APTransactionTable WHERE CheckID = '2001'", cnGlobal).Rows(0)
        Assert.Equal("1|E1|1", lo("TransactionType") & "|" & lo("PayeeID") & "|" & lo("PayeeType"))
        ' The bank register shows the check as its first row, with the 75 on the credit side.
        Using lr As New frmAccountRegister("1010", "Bank")
            Dim lo_Row = lr.gridRegister.Rows(0)
            Assert.Equal("Check|2001|E1|March parking|75", lo_Row.Cells("TransactionType").Text & "|" & lo_Row.Cells("Ref").Value & "|" & lo_Row.Cells("PayeeID").Value & "|" & lo_Row.Cells("Memo").Value & "|" & CDec(lo_Row.Cells("CreditAmount").Value))
        End Using
    End Sub

    <Fact>
    Public Sub PaidBill_CantBeDeleted_AnUnpaidOneLeavesTheBooks()
        Dim lf As frmVendorBills = Opened(Of frmVendorBills)("kVendorBills")
        EnterBill(lf, "V1", "B-1", "6000", 100D)
        EnterBill(lf, "V2", "R-1", "6100", 1000D)
        Click(lf, lf.TB, "kSave")
        ' Marks B-1 partly paid directly in the table; Refresh reloads it so the screen sees the
        ' payment.
        Exec("UPDATE VendorBill SET BillPaidAmount = 10 WHERE BillNumber = 'B-1'")
        Click(lf, lf.TB, "kRefresh")
        Using lo_Seen As New Dialogs()
            ' Presses the Yes button of any confirmation; Replace drops the "&" accelerator marker
            ' from the caption before comparing.
            lo_Seen.Answer = Sub(f) f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")?.PerformClick()
            For Each ls As String In {"B-1", "R-1"}
                ' Clearing the selection leaves Delete to act on the active row alone.
                lf.gridVendorBill.Selected.Rows.Clear()
                lf.gridVendorBill.ActiveRow = lf.gridVendorBill.Rows.First(Function(r) CStr(r.Cells("BillNumber").Value) = ls)
                Click(lf, lf.TB, "kDelete")
            Next
            Assert.True(lo_Seen.Saw("Bill B-1 is paid and can't be deleted."))
        End Using
        lf.Close()
        ' Only the paid B-1 remains. R-1's deletion took its 1000 out of 6100 and out of payables,
        ' leaving B-1's 100.
        Assert.Equal("B-1", Scalar("SELECT BillNumber FROM VendorBill"))
        Assert.Equal(0.0, Balance("6100"))
        Assert.Equal(-100.0, Balance(cAccountsPayable))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        gb_NonMdi = False
    End Sub

End Class
