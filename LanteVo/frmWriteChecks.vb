' Builds and posts one check at a time: a bank account, a payee kind and payee, a date, a number,
' a memo and a grid of account, amount and memo lines kept in fdt_Lines. Load fills the bank and
' payee-kind combos and then calls lp_New. lp_New binds a fresh line table, hooks its row events
' to lp_Total so the total label follows every edit, and resets the header fields. lp_Save checks
' the entries, reading the total back from that label, and hands everything to
' gf_PostAPTransaction. When the posting succeeds it refreshes the bank balance and calls lp_New
' again; the toolbar routes New, Save and Close to these methods.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Write Checks: a check from a bank account to a payee (a vendor, an employee or a client, as
''' APTransactionTable.PayeeType 0, 1, 2) with its lines (an account, an amount and a memo each).
''' Save posts it (gf_PostAPTransaction: the lines debit their accounts and the bank is credited
''' the total) and starts the next check.
''' </summary>
Partial Public Class frmWriteChecks
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lines of the check being written. lp_New replaces the table each time, and the grid
    ''' binding and the total handlers are attached to each new table.
    ''' </summary>
    Private fdt_Lines As DataTable

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmWriteChecks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "Write " & gs_Company_CusLabels(21) & "s"
            gp_fillDepositAccountCombo(cmbBankAccount)
            ' The item order (vendor, employee, client) is the index that
            ' cmbPayeeType_SelectedIndexChanged uses to choose its query and that lp_Save passes
            ' as the payee type, so the three must stay in step. Setting SelectedIndex raises that
            ' handler, which binds the vendor list before lp_New runs.
            cmbPayeeType.Items.AddRange(New Object() {gs_Vendor_CusLabels(0), gs_Employee_CusLabels(0), gs_Client_CusLabels(0)})
            cmbPayeeType.SelectedIndex = 0
            lp_New()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub lp_New()
        ' Each call builds a new line table and hooks the handlers to it, so the replaced table no
        ' longer drives the total.
        fdt_Lines = gf_APLines(Guid.Empty)
        AddHandler fdt_Lines.RowChanged, AddressOf lp_Total
        AddHandler fdt_Lines.RowDeleted, AddressOf lp_Total
        gridLines.DataSource = fdt_Lines
        ' The account lookup offers only active accounts and leaves out type 10.
        clsScreenData.gp_SetLookup(gridLines, "AccountID", "SELECT AccountID, AccountName FROM AccountList WHERE IsInActive = 0 AND AccountTypeID <> 10 ORDER BY AccountID")
        dtpCheckDate.Value = Today
        ' The proposed number comes from the CheckID column of APTransactionTable; the user may
        ' overwrite it, and the trimmed text is what gets saved.
        txtCheckNo.Text = LanteVo.BQTimeEntry.TEData.NextNumber(cnGlobal, "APTransactionTable", "CheckID")
        cmbPayee.Value = Nothing
        txtMemo.Text = ""
        ' Called directly because the new table has no rows and raises no row event; the label
        ' then reads 0.00.
        lp_Total(Nothing, Nothing)
    End Sub

    Private Sub gridLines_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridLines.InitializeLayout
        LanteVo.BQTimeEntry.TEData.ShowColumns(e.Layout.Bands(0), "AccountID|Account", "Amount|Amount", "Memo|Memo")
        e.Layout.Bands(0).Columns("Amount").Format = "N2"
        ' TemplateOnBottom gives the grid a blank row at the bottom, where new lines are typed.
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>The payees of the kind chosen: vendors, employees or clients.</summary>
    Private Sub cmbPayeeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPayeeType.SelectedIndexChanged
        ' The index is the payee kind. 0 reads Employee rows with IsSub = -1 by company name, 1
        ' reads the remaining Employee rows by first and last name, and 2 reads clients. Each
        ' query aliases PayeeID and Name so that one BindCombo call fits all three.
        Dim ls_SQL As String = New String() {
            "SELECT EmployeeID AS PayeeID, EmpCompany AS Name FROM Employee WHERE IsSub = -1 ORDER BY EmployeeID",
            "SELECT EmployeeID AS PayeeID, EmpFName + ' ' + EmpLName AS Name FROM Employee WHERE IsSub = 0 OR IsSub IS NULL ORDER BY EmployeeID",
            "SELECT ClientID AS PayeeID, ClientCompany AS Name FROM Client ORDER BY ClientID"}(cmbPayeeType.SelectedIndex)
        LanteVo.BQTimeEntry.TEData.BindCombo(cmbPayee, clsScreenData.gf_Query(ls_SQL), "PayeeID")
        ' Clearing the payee keeps an ID of the previous kind from being saved with the new kind.
        cmbPayee.Value = Nothing
    End Sub

    Private Sub cmbBankAccount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBankAccount.ValueChanged
        ' An empty selection blanks the label, because Value & "" turns Nothing into "".
        lblBalance.Text = If(cmbBankAccount.Value & "" = "", "", "Balance: " & gf_GetBankBalance(cmbBankAccount.Value).ToString("N2"))
    End Sub

    Private Sub lp_Total(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        ' Select() skips deleted rows, so a removed line drops out of the sum. Val makes a blank
        ' or unreadable amount count as 0; for example, lines of 100, blank and 25.5 give 125.50.
        lblTotal.Text = fdt_Lines.Select().Sum(Function(r) CDec(Val(r("Amount") & ""))).ToString("N2")
    End Sub

    ''' <summary>Writes the check; False when something it needs is missing.</summary>
    Private Function lp_Save() As Boolean
        ' Commits the cell being edited into fdt_Lines, so its amount reaches the total label
        ' before the checks below read it.
        gridLines.UpdateData()
        Dim ls_Msg As String = ""
        If cmbBankAccount.Value & "" = "" Then
            ls_Msg = "Please select the bank account."
        ElseIf cmbPayee.Value & "" = "" Then
            ls_Msg = "Please select whom the " & gs_Company_CusLabels(21).ToLower & " pays."
        ElseIf CDec(lblTotal.Text) <= 0D Then
            ls_Msg = "Please enter the accounts and amounts the " & gs_Company_CusLabels(21).ToLower & " pays."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Try
            ' Each save posts under a new Guid, and the trimmed check number fills two of the
            ' arguments. On an exception, the message is shown and the entries stay on screen for
            ' another try.
            gf_PostAPTransaction(Guid.NewGuid, TransactionType.Check, dtpCheckDate.Value, Nothing, cmbBankAccount.Value & "", cmbPayeeType.SelectedIndex, cmbPayee.Value & "",
                                 txtCheckNo.Text.Trim, txtCheckNo.Text.Trim, txtMemo.Text.Trim, fdt_Lines)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        gp_ShowConfirmMessage(gs_Company_CusLabels(21) & " " & txtCheckNo.Text.Trim & " written.", False, True)
        ' The posting changed the bank's balance, so the label is read again. lp_New then clears
        ' the payee, lines and memo, and the bank and payee kind stay as chosen.
        cmbBankAccount_ValueChanged(Nothing, Nothing)
        lp_New()
        Return True
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                ' Starting a new check drops the current lines without asking.
                lp_New()
            Case "kSave"
                lp_Save()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
