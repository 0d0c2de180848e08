' Lists the unprinted Check and BillPayment transactions of the bank account chosen in
' cmbBankAccount as a tick list, oldest first, refilled whenever the account changes. lp_Print
' builds a report selection formula from that account and the ticked CheckIDs, prints the report,
' then marks each ticked row printed by its APTransactionID and refills the list, so printed
' checks drop off.
Option Strict Off
Option Explicit On

''' <summary>
''' Print Checks: the checks written from a bank account (Write Checks and Pay Vendor Bills:
''' APTransactionTable types 1 and 4 that credit the account) that are not printed yet, under the
''' numbers they were written with, in the order written. Print hands those ticked to the check
''' report and marks them printed (APTransactionTable.IsPrinted).
''' </summary>
Partial Public Class frmPrintChecks
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmPrintChecks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "Print " & gs_Company_CusLabels(21) & "s"
            ' The combo is filled before lp_Fill, which reads its value.
            gp_fillDepositAccountCombo(cmbBankAccount)
            lp_Fill()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub lp_Fill()
        Dim ldt As DataTable = clsScreenData.gf_Query("SELECT APTransactionID, CheckID, TransactionDate, PayeeID, TransactionAmount, TransactionMemo FROM APTransactionTable " &
                                                      "WHERE TransactionType IN (?, ?) AND ParentAccountID = ? AND (IsPrinted IS NULL OR IsPrinted = 0) ORDER BY CreatedOn",
                                                      CInt(TransactionType.Check), CInt(TransactionType.BillPayment), cmbBankAccount.Value & "")
        clsScreenData.gp_ShowTickList(gridChecks, ldt, True, "SEL|Print", "CheckID|" & gs_Company_CusLabels(21) & " #", "TransactionDate|Date",
            "PayeeID|Payee", "TransactionAmount|Amount", "TransactionMemo|Memo")
        gridChecks.DisplayLayout.Bands(0).Columns("TransactionAmount").Format = "N2"
    End Sub

    Private Sub cmbBankAccount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBankAccount.ValueChanged
        lp_Fill()
    End Sub

    ''' <summary>Prints the ticked checks and marks them printed; returns how many.</summary>
    Private Function lp_Print() As Integer
        gridChecks.UpdateData()
        ' SEL is the tick column that gp_ShowTickList is asked to show as "Print".
        Dim la As DataRow() = CType(gridChecks.DataSource, DataTable).Select("SEL = True")
        If la.Length = 0 Then
            MessageBox.Show("Please select the bank account and tick the " & gs_Company_CusLabels(21).ToLower & "s to print.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If
        Try
            ' Single quotes are doubled inside the formula's quoted values, so a CheckID such as
            ' O'1 becomes 'O''1'. The report picks checks by account and CheckID.
            gp_PrintReport("PV", gs_ReportDir & "Accounts Payable\Checks.rpt",
                           "{APTransactionTable.ParentAccountID} = '" & Replace(cmbBankAccount.Value & "", "'", "''") & "' AND {APTransactionTable.CheckID} IN [" &
                           String.Join(",", la.Select(Function(r) "'" & Replace(r("CheckID") & "", "'", "''") & "'")) & "]",
                           0, Nothing, Nothing, "", False, "", False, Nothing, False, False, "", Nothing, "")
            For Each lRow As DataRow In la
                clsScreenData.gf_Execute("UPDATE APTransactionTable SET IsPrinted = -1 WHERE APTransactionID = ?", lRow("APTransactionID"))
            Next
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
        ' The list is refilled whether or not printing succeeded.
        lp_Fill()
        Return la.Length
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kPrint"
                lp_Print()
            Case "kRefresh"
                lp_Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
