' Lists an account's unreconciled register entries up to the statement date in a grid with a
' Cleared checkbox, then lets the user reconcile them against the statement. fp_Fill loads
' fdt_Detail and fd_Beginning. fp_Difference reads both, and fp_Totals and fp_Reconcile both
' depend on it. A new account, a closed date drop-down, Refresh or a finished reconcile reloads
' the grid. Ticking boxes, Select All or leaving the ending-balance box only recomputes the
' totals. Reconcile refuses any nonzero difference, inserts the Reconciliation row first, and then
' stamps each cleared entry with its ID.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Reconciles an account (cmbAccounts) with its statement: the register entries not yet
''' reconciled are marked cleared; the beginning balance (the last reconciliation's ending
''' balance) plus the cleared deposits less the cleared payments must equal the statement's ending
''' balance. Reconcile then records a Reconciliation and ties the cleared entries to it.
''' </summary>
Partial Public Class frmAPAccountReconciliation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until the first fill, which is why fp_Difference and Select All check for it.
    ''' </summary>
    Private fdt_Detail As DataTable
    ''' <summary>
    ''' Ending balance of the account's latest reconciliation, or 0 when it has none.
    ''' </summary>
    Private fd_Beginning As Decimal

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        dateStatement.Value = Date.Today
        TEData.BindCombo(cmbAccounts, TEData.Table(cnGlobal, "SELECT AccountID, AccountName FROM AccountList WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY AccountID"), "AccountID")
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' A null cell or non-numeric text counts as 0, so blank amounts and an unfilled balance box
    ''' never throw.
    ''' </summary>
    Private Shared Function Amount(ByVal pValue As Object) As Decimal
        Return If(IsNumeric(pValue), CDec(pValue), 0D)
    End Function

    Private Sub fp_Fill()
        Try
            fd_Beginning = 0D
            ' The latest row comes first by statement date, and among reconciliations on the same
            ' date the highest serial wins.
            Dim ldt_Last As DataTable = TEData.Table(cnGlobal, "SELECT EndingBalance FROM Reconciliation WHERE AccountID = ? ORDER BY StatementDate DESC, ReconSerial DESC", cmbAccounts.Value & "")
            If ldt_Last.Rows.Count > 0 Then fd_Beginning = Amount(ldt_Last.Rows(0)(0))
            ' Adding a day and using < keeps every entry dated on the statement day whatever its
            ' time. For a statement of the 31st, the cutoff is midnight starting the 1st.
            fdt_Detail = TEData.Table(cnGlobal, "SELECT APTransDetailID, TransactionDate, Ref, PayeeID, TransactionMemo, DebitAmount, CreditAmount, isCleared FROM APTransactionDetails " &
                "WHERE ThisAccountID = ? AND ReconID IS NULL AND TransactionDate < ? ORDER BY TransactionDate", cmbAccounts.Value & "", dateStatement.Value.Date.AddDays(1))
            ' Cleared is a local Boolean. Any nonzero isCleared starts ticked, including the -1
            ' that fp_Reconcile writes.
            fdt_Detail.Columns.Add("Cleared", GetType(Boolean))
            For Each lo_Row As DataRow In fdt_Detail.Rows
                lo_Row("Cleared") = Amount(lo_Row("isCleared")) <> 0D
            Next
            ' Marks the seeded Cleared values as original, so the table holds no pending edits
            ' from the fill.
            fdt_Detail.AcceptChanges()
            gridRecon.DataSource = fdt_Detail
            fp_Totals()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Difference(ByRef pDebits As Decimal, ByRef pCredits As Decimal) As Decimal
        pDebits = 0D
        pCredits = 0D
        If fdt_Detail IsNot Nothing Then
            For Each lo_Row As DataRow In fdt_Detail.Rows
                If CBool(lo_Row("Cleared")) Then
                    pDebits += Amount(lo_Row("DebitAmount"))
                    pCredits += Amount(lo_Row("CreditAmount"))
                End If
            Next
        End If
        ' For example, a beginning balance of 1000 with 500 of cleared deposits and 200 of cleared
        ' payments against a statement of 1300 gives 1300 - (1000 + 500 - 200) = 0.
        Return Amount(txtEndingBalance.Text) - (fd_Beginning + pDebits - pCredits)
    End Function

    Private Sub fp_Totals()
        Dim ld_Debits, ld_Credits As Decimal
        Dim ld_Diff As Decimal = fp_Difference(ld_Debits, ld_Credits)
        lblBeginning.Text = fd_Beginning.ToString("0.00")
        lblCleared.Text = (ld_Debits - ld_Credits).ToString("0.00")
        lblDifference.Text = ld_Diff.ToString("0.00")
    End Sub

    Private Sub fp_Reconcile()
        ' Commits a checkbox edit still open in the grid to fdt_Detail, so the last click is
        ' counted in the difference.
        gridRecon.UpdateData()
        Dim ld_Debits, ld_Credits As Decimal
        If cmbAccounts.Value & "" = "" OrElse fdt_Detail Is Nothing Then Exit Sub
        If Not IsNumeric(txtEndingBalance.Text) Then
            MessageBox.Show("Please enter the statement's ending balance.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Besides the check, this call fills ld_Debits and ld_Credits, which are stored on the new
        ' Reconciliation row.
        If fp_Difference(ld_Debits, ld_Credits) <> 0D Then
            MessageBox.Show("The difference must be zero to reconcile.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            Dim lg_Recon As Guid = Guid.NewGuid
            ' The serial is one above the account's highest. fp_Fill relies on it to pick the
            ' newest of several reconciliations on the same date.
            Dim li_Serial As Integer = CInt(Val(TEData.Scalar(cnGlobal, "SELECT MAX(ReconSerial) FROM Reconciliation WHERE AccountID = ?", cmbAccounts.Value & "") & "")) + 1
            TEData.InsertRow(cnGlobal, "Reconciliation", New Dictionary(Of String, Object) From {
                {"ReconID", lg_Recon}, {"AccountID", cmbAccounts.Value & ""}, {"StatementDate", dateStatement.Value.Date}, {"TransactionDate", Now},
                {"BeginningBalance", fd_Beginning}, {"EndingBalance", CDec(txtEndingBalance.Text)}, {"ReconSerial", li_Serial},
                {"Debits", ld_Debits}, {"Credits", ld_Credits}, {"IsDraftRecon", 0}})
            ' Once ReconID is set, these rows no longer match fp_Fill's ReconID IS NULL filter.
            For Each lo_Row As DataRow In fdt_Detail.Rows
                If CBool(lo_Row("Cleared")) Then
                    TEData.Exec(cnGlobal, "UPDATE APTransactionDetails SET isCleared = -1, ReconID = ? WHERE APTransDetailID = ?", lg_Recon, lo_Row("APTransDetailID"))
                End If
            Next
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Reconciliation~" & Chr(246) & "~New~" & Chr(246) & "~" & cmbAccounts.Value & "")
            MessageBox.Show("The account is reconciled.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The reload drops the reconciled rows, and the ending balance just saved becomes the
            ' new beginning balance.
            txtEndingBalance.Text = ""
            fp_Fill()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub gridRecon_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridRecon.InitializeLayout
        ' Each argument pairs a column name with its caption after the "|".
        TEData.ShowColumns(e.Layout.Bands(0), "Cleared|Cleared", "TransactionDate|Date", "Ref|Ref", "PayeeID|Payee", "TransactionMemo|Memo",
            "DebitAmount|Deposit", "CreditAmount|Payment")
        ' Every column is locked first and Cleared is reopened afterwards, so this order leaves
        ' Cleared as the only editable column.
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.Bands(0).Columns("Cleared").CellActivation = Activation.AllowEdit
        e.Layout.Bands(0).Columns("Cleared").Style = ColumnStyle.CheckBox
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub gridRecon_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles gridRecon.AfterCellUpdate
        ' Runs after each checkbox change, so the labels track the current selection.
        fp_Totals()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kReconcile"
                fp_Reconcile()
            Case "kSelAll"
                If fdt_Detail IsNot Nothing Then
                    For Each lo_Row As DataRow In fdt_Detail.Rows
                        ' This only changes the in-memory table. Nothing is written until
                        ' Reconcile.
                        lo_Row("Cleared") = True
                    Next
                    fp_Totals()
                End If
            Case "kRefresh"
                fp_Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbAccounts_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccounts.ValueChanged
        fp_Fill()
    End Sub

    Private Sub dateStatement_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateStatement.CloseUp
        ' The reload happens when the drop-down closes, not on each change of the value.
        fp_Fill()
    End Sub

    Private Sub txtEndingBalance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndingBalance.Leave
        ' The totals refresh when focus leaves the box, not on each keystroke.
        fp_Totals()
    End Sub

End Class
