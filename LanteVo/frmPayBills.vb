' Pays vendor bills from a bank account. lp_Fill proposes the next check number and lists the open
' bills with a Payment column defaulting to each bill's remaining balance. lp_Pay takes the ticked
' rows with a positive payment, groups them by vendor, posts one transaction per vendor, then
' raises each bill's BillPaidAmount by its payment. Afterwards it stamps g_dtVendorBills,
' refreshes the balance and refills the list.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Pay Vendor Bills: the open bills (VendorBill not paid in full), of which the user ticks those to
''' pay, each for what it still owes or a part of it. Pay writes one bill payment per vendor from
''' the account chosen, numbered from the first check number (gf_PostAPTransaction: the account is
''' credited, payables debited once for each bill, with the bill's number as the line's reference),
''' and adds the amounts to the bills' BillPaidAmount.
''' </summary>
Partial Public Class frmPayBills
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmPayBills_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "Pay " & gs_Vendor_CusLabels(0) & " Bills"
            gp_fillDepositAccountCombo(cmbBankAccount)
            dtpPayDate.Value = Today
            lp_Fill()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub lp_Fill()
        ' The proposed number stays editable; lp_Pay reads the box at pay time.
        txtCheckNo.Text = LanteVo.BQTimeEntry.TEData.NextNumber(cnGlobal, "APTransactionTable", "CheckID")
        Dim ldt As DataTable = clsScreenData.gf_Query("SELECT BillID, VendorID, BillNumber, BillDate, BillDueDate, BillAmount, BillPaidAmount FROM VendorBill " &
                                                      "WHERE BillAmount > BillPaidAmount ORDER BY BillDueDate, VendorID")
        ldt.Columns.Add("Pay", GetType(Decimal))
        For Each lRow As DataRow In ldt.Rows
            ' Payment defaults to what is still owed: amount 500 with 200 paid gives 300.
            lRow("Pay") = CDec(lRow("BillAmount")) - CDec(lRow("BillPaidAmount"))
        Next
        clsScreenData.gp_ShowTickList(gridBills, ldt, False, "SEL|Pay", "VendorID|" & gs_Vendor_CusLabels(0), "BillNumber|Bill Number", "BillDate|Bill Date",
            "BillDueDate|Due Date", "BillAmount|Amount", "BillPaidAmount|Paid", "Pay|Payment")
        With gridBills.DisplayLayout.Bands(0)
            ' Only Payment is made editable, so part of a bill can be paid.
            .Columns("Pay").CellActivation = Activation.AllowEdit
            For Each ls As String In New String() {"BillAmount", "BillPaidAmount", "Pay"}
                .Columns(ls).Format = "N2"
            Next
        End With
    End Sub

    Private Sub cmbBankAccount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBankAccount.ValueChanged
        ' The balance label is cleared when no account is chosen.
        lblBalance.Text = If(cmbBankAccount.Value & "" = "", "", "Balance: " & gf_GetBankBalance(cmbBankAccount.Value).ToString("N2"))
    End Sub

    ''' <summary>Pays the ticked bills; returns how many payments were written.</summary>
    Private Function lp_Pay() As Integer
        ' Commits a cell still being edited, so the last typed payment or tick counts.
        gridBills.UpdateData()
        ' Unticked rows and payments of zero or less are left out.
        Dim la As List(Of DataRow) = CType(gridBills.DataSource, DataTable).Select("SEL = True AND Pay > 0").ToList
        Dim ls_Msg As String = ""
        If cmbBankAccount.Value & "" = "" Then
            ls_Msg = "Please select the account to pay from."
        ElseIf la.Count = 0 Then
            ls_Msg = "Please tick the bills to pay."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If
        Dim ls_Check As String = txtCheckNo.Text.Trim
        Dim li As Integer = 0
        Try
            ' Bills V1-A and V1-B of vendor V1 and V2-A of V2, with check 1001, give V1 one
            ' payment on check 1001 with two payables lines and V2 one on check 1002.
            For Each lo_Vendor As IGrouping(Of String, DataRow) In la.GroupBy(Function(r) CStr(r("VendorID")))
                Dim ldt As DataTable = gf_APLines(Guid.Empty)
                ldt.Columns.Add("Ref", GetType(String))
                For Each lRow As DataRow In lo_Vendor
                    ' One payables line per bill: account, amount, memo "Bill " and number, and
                    ' the number as Ref.
                    ldt.Rows.Add(cAccountsPayable, lRow("Pay"), "Bill " & lRow("BillNumber"), lRow("BillNumber"))
                Next
                gf_PostAPTransaction(Guid.NewGuid, TransactionType.BillPayment, dtpPayDate.Value, Nothing, cmbBankAccount.Value & "", 0, lo_Vendor.Key, ls_Check, ls_Check,
                                     "Payment of bill(s) " & String.Join(", ", lo_Vendor.Select(Function(r) CStr(r("BillNumber")))), ldt)
                For Each lRow As DataRow In lo_Vendor
                    ' Each bill's paid amount grows by its payment only after the vendor's
                    ' transaction is posted.
                    clsScreenData.gf_Execute("UPDATE VendorBill SET BillPaidAmount = BillPaidAmount + ? WHERE BillID = ?", lRow("Pay"), lRow("BillID"))
                Next
                ' Counts payments, one per vendor, not bills.
                li += 1
                ' The next vendor's check takes the next number.
                If ls_Check <> "" AndAlso ls_Check.All(AddressOf Char.IsDigit) Then ls_Check = (CDec(ls_Check) + 1D).ToString("0")
            Next
        Catch ex As Exception
            ' An error ends the loop; vendors already paid stay paid, and the list is still
            ' refreshed below.
            gp_ExceptionHandler(ex, False, False)
        End Try
        ' The stamp lets other screens comparing against g_dtVendorBills, such as frmPO's
        ' Activated, know to read again.
        g_dtVendorBills = Now
        ff_WriteSettings("GENERAL", "G_DTVENDORBILLS", Now.ToUniversalTime)
        cmbBankAccount_ValueChanged(Nothing, Nothing)
        ' Fully paid bills leave the list and the next check number is proposed again.
        lp_Fill()
        gp_ShowConfirmMessage(li & " bill payment(s) written.", False, True)
        Return li
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kPay"
                lp_Pay()
            Case "kRefresh"
                lp_Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
