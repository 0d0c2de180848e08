' Builds a read-only register grid for one account from the ledger rows that gf_AccountLedger
' returns. The constructor adds a Balance column and fills it with a running total in row order.
' The grid's InitializeLayout handler then hides the key columns, renames the headers and shows
' the type codes as names. It also formats the three amount columns as currency.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' An account's register (Use Register, and the chart of accounts' register): every line booked on
''' the account, oldest first, with the balance after it, shown as the chart shows balances
''' (positive when a credit account holds a credit).
''' </summary>
Partial Public Class frmAccountRegister
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal psAccountID As String, ByVal psAccountTypeName As String)
        MyBase.New()
        InitializeComponent()
        Me.Text = "Register - " & psAccountID & " (" & psAccountTypeName & ")"
        Dim ldt As DataTable = gf_AccountLedger(psAccountID)
        ldt.Columns.Add("Balance", GetType(Decimal))
        ' A credit account gets -1, so its balance is negated. For example, debit 100 and credit
        ' 300 give a raw total of -200, which shows as 200.
        Dim li_Sign As Integer = If(gf_IsCreditOrDebitAccount("", False, psAccountID) = "CREDIT", -1, 1)
        Dim ld_Balance As Decimal = 0
        For Each lRow As DataRow In ldt.Rows
            ' The running total is debit minus credit. Appending "" to a null amount makes Val
            ' read it as 0, so an empty side adds nothing.
            ld_Balance += CDec(Val(lRow("DebitAmount") & "") - Val(lRow("CreditAmount") & ""))
            lRow("Balance") = li_Sign * ld_Balance
        Next
        gridRegister.DataSource = ldt
    End Sub

    Private Sub gridRegister_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridRegister.InitializeLayout
        With e.Layout.Bands(0)
            .Columns("AccountID").Hidden = True
            .Columns("CreatedOn").Hidden = True
            .Columns("TransactionDate").Header.Caption = "Date"
            .Columns("TransactionType").Header.Caption = "Type"
            ' The value list is stored on the layout, so it is created only when absent. A second
            ' layout pass then reuses it and adds no duplicate items.
            If Not e.Layout.ValueLists.Exists("TransactionType") Then
                Dim lo_List As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("TransactionType")
                ' The stored code 0 is shown as "Payment". Each other code is taken from the
                ' TransactionType enumeration.
                lo_List.ValueListItems.Add(0).DisplayText = "Payment"
                lo_List.ValueListItems.Add(CInt(TransactionType.Check)).DisplayText = "Check"
                lo_List.ValueListItems.Add(CInt(TransactionType.Bill)).DisplayText = "Bill"
                lo_List.ValueListItems.Add(CInt(TransactionType.Deposit)).DisplayText = "Deposit"
                lo_List.ValueListItems.Add(CInt(TransactionType.BillPayment)).DisplayText = "Bill Payment"
                lo_List.ValueListItems.Add(CInt(TransactionType.JournalEntry)).DisplayText = "Journal Entry"
            End If
            .Columns("TransactionType").ValueList = e.Layout.ValueLists("TransactionType")
            .Columns("PayeeID").Header.Caption = "Payee"
            .Columns("DebitAmount").Header.Caption = "Debit"
            .Columns("CreditAmount").Header.Caption = "Credit"
            For Each ls As String In New String() {"DebitAmount", "CreditAmount", "Balance"}
                .Columns(ls).Format = "c"
                .Columns(ls).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            Next
        End With
        ' Edits are turned off because every balance is computed once, in the constructor, and
        ' would not follow a changed amount.
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub

End Class
