' Configures and controls the grid of undeposited payments on the deposit form, and routes toolbar
' commands to the form's deposit routines. The grid layout is built once per load. Each cell
' activation re-decides whether that column may be edited. Every row commit is validated before it
' is accepted. The deposit total is kept only as currency text in lblDepositTotal. Row commits,
' check-box toggles and select/unselect-all each parse that text, adjust it and write it back, so
' every path that changes a row's selection or amount has to update the label itself.
#Region "Imports"
Imports System.ComponentModel
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports System.Data.OleDb
#End Region
Partial Public Class frmAPDeposits
    Inherits System.Windows.Forms.Form

#Region "Variable Declerations"

#End Region

#Region "Form Methods"
   
    ''' <summary>
    ''' Sets captions, widths, order, styles and lookup lists for band 0 of the payments grid. It
    ''' expects every column key used here to exist in the bound data. Any exception is caught and
    ''' discarded, so one missing key silently skips all setup after it.
    ''' </summary>
    Private Sub gridUnDepositedPayments_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridUnDepositedPayments.InitializeLayout
        Dim lstr_FormatBand As String
        Try
            ' The layout work only runs while fb_NeedsLayout is True. Otherwise every later layout
            ' event would rebuild the value list and column settings.
            If fb_NeedsLayout = False Then Exit Sub
            ' Edits reach the data source only when the user leaves a row, which is when
            ' BeforeRowUpdate validates them and adjusts the total.
            gridUnDepositedPayments.UpdateMode = UpdateMode.OnRowChange
            With e.Layout.Bands(0)

                .Columns("SEL").Style = ColumnStyle.CheckBox
                .Columns("SEL").Width = 30
                .Columns("SEL").Header.VisiblePosition = 0
                .Columns("SEL").Header.Caption = "Select"
                .Columns("SEL").Header.Appearance.TextHAlign = HAlign.Center
                .Columns("Paymemo").Header.Caption = "Pay Memo"
                .Columns("PayID").Hidden = True
                .Columns("DepositTransactionID").Hidden = True
                .Columns("DepositDetailTransactionID").Hidden = True
                .Columns("APTransDetailID").Hidden = True
                .Columns("DepositorType").Header.Caption = "Type"
                .Columns("DepositorType").Width = 35
                .Columns("DepositorType").CellActivation = Activation.Disabled
                .Columns("DepositorType").Style = ColumnStyle.DropDownValidate
                ' Only the value list at index 0 is removed before "DepositorType" is added again,
                ' so repeated layout passes do not pile up lists.
                If e.Layout.ValueLists.Count > 0 Then e.Layout.ValueLists.Remove(0)
                Dim lValueList As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("DepositorType")
                lValueList.DisplayStyle = ValueListDisplayStyle.DataValueAndPicture
                ' Data values 2, 1 and 0 map to the Client, Employee and vendor images. The
                ' display shows each stored value next to its picture.
                Dim lvalueListItem As Infragistics.Win.ValueListItem = lValueList.ValueListItems.Add(2)
                lvalueListItem.Appearance.Image = My.Resources.Client
                lvalueListItem.Appearance.ImageHAlign = HAlign.Center
                lvalueListItem = lValueList.ValueListItems.Add(1)
                lvalueListItem.Appearance.Image = My.Resources.Employee
                lvalueListItem.Appearance.ImageHAlign = HAlign.Center
                lvalueListItem = lValueList.ValueListItems.Add(0)
                lvalueListItem.Appearance.Image = My.Resources.vendor
                lvalueListItem.Appearance.ImageHAlign = HAlign.Center
                .Columns("DepositorType").ValueList = lValueList

                .Columns("DepositorID").Header.Caption = "Depositor ID"
                .Columns("DepositorID").ValueList = cmbGridDepositor
                .Columns("DepositorID").Header.VisiblePosition = 1

                .Columns("FromAccount").Header.Caption = "From Account"
                .Columns("FromAccount").ValueList = cmbGridAccounts
                .Columns("FromAccount").Header.VisiblePosition = 2
                .Columns("FromAccount").Style = ColumnStyle.DropDownValidate
                .Columns("Pay Method").ValueList = cmbGridPayMethod
                .Columns("Pay Method").Header.VisiblePosition = 3
                .Columns("Pay Method").Style = ColumnStyle.DropDownValidate
                .Columns("PayAmt").Header.Caption = "Pay Amt"
                .Columns("PayAmt").Format = "c"
                .Columns("PayAmt").FormatInfo = BQGlobal.BQNumberFormatInfo
                .Columns("PayAmt").CellAppearance.TextHAlign = HAlign.Right
                .Columns("PayAmt").Header.Appearance.TextHAlign = HAlign.Right
                .Columns("PayAmt").Header.VisiblePosition = 4
                .Columns("PayDate").Header.Caption = "Payment Date"
                .Columns("PayDate").CellActivation = Activation.ActivateOnly
                .Columns("PayDate").Hidden = True
                ' The fixed add row stays pinned above the data rows. InitializeTemplateAddRow
                ' pre-ticks its Select box.
                e.Layout.Override.AllowAddNew = AllowAddNew.FixedAddRowOnTop

            End With

            lstr_FormatBand = "PayAmt"
            ' The same column key is passed as both the summary source and the format name, so a
            ' summary is set up on Pay Amt only.
            gp_SetGridSummary(lstr_FormatBand, sender, False, lstr_FormatBand)

            sender.DisplayLayout.AutoFitStyle = AF_STYLE.ResizeAllColumns


            gp_SetColorScheme(sender, False, False, True, True, 10, 0)

            gridUnDepositedPayments.DisplayLayout.Bands(0).Override.RowSelectorWidth = 30
            ' The keys of the four hidden ID columns are passed as one comma-separated string.
            gp_SetColumnChooser(gridUnDepositedPayments, "APTransDetailID,DepositTransactionID,DepositDetailTransactionID,PayID", 0)

        Catch ex As Exception

        End Try
    End Sub
  
    ''' <summary>
    ''' A new row starts with SEL = 1. When it is first committed, BeforeRowUpdate therefore adds
    ''' its whole amount to the deposit total.
    ''' </summary>
    Private Sub gridUnDepositedPayments_InitializeTemplateAddRow(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeTemplateAddRowEventArgs) Handles gridUnDepositedPayments.InitializeTemplateAddRow
        e.TemplateAddRow.Cells("SEL").Value = 1
    End Sub
   
    ''' <summary>
    ''' Activation is set on the whole column, not the single cell. The column is therefore reset to
    ''' AllowEdit on every activation, and the restrictions below are applied again for the active
    ''' row. For example, on a row whose FromAccount equals cUnDepositedFundAccount, clicking Pay
    ''' Amt disables it, while clicking Select stays editable. The exception is a row that already
    ''' has a DepositDetailTransactionID, where Select is disabled too.
    ''' </summary>
    Private Sub gridUnDepositedPayments_BeforeCellActivate(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles gridUnDepositedPayments.BeforeCellActivate
        e.Cell.Column.CellActivation = Activation.AllowEdit
        '24240 If FromAccount is UndepositedFunds , restrict editing 
        If (gridUnDepositedPayments.ActiveRow.Cells("FromAccount").Value & "") = cUnDepositedFundAccount Then
            '24240 if 'Select' column is clicked , Activation is allowed 
            If (e.Cell.Column.Key.ToUpper <> "SEL") Then
                e.Cell.Column.CellActivation = Activation.Disabled
            End If
        End If
        '24830 Restricted Editing if Already Deposited 
        If (gridUnDepositedPayments.ActiveRow.Cells("DepositDetailTransactionID").Value.ToString <> "") Then
            If (e.Cell.Column.Key.ToUpper = "SEL") Then
                e.Cell.Column.CellActivation = Activation.Disabled
            End If
        End If

        ' DepositorType, Pay Memo and Payment Date are never editable, whatever the row's account
        ' or deposit state.
        If e.Cell.Column.Key.ToUpper = "DEPOSITORTYPE" Then
            e.Cell.Column.CellActivation = Activation.Disabled
        End If

        If e.Cell.Column.Key.ToUpper = "PAYMEMO" Or e.Cell.Column.Key.ToUpper = "PAYDATE" Then
            e.Cell.Column.CellActivation = Activation.Disabled
        End If
    End Sub
   
    ''' <summary>
    ''' Validates a row before it is committed and then folds its amount change into the running
    ''' deposit total. Setting e.Cancel keeps the row in edit and leaves the total untouched.
    ''' </summary>
    Private Sub gridUnDepositedPayments_BeforeRowUpdate(ByVal sender As Object, ByVal e As CancelableRowEventArgs) Handles gridUnDepositedPayments.BeforeRowUpdate
        Dim ldbl_OrigPayAmt As Double
        Dim ldbl_DepositTotal As Double

        ' Appending "" turns DBNull or Nothing into an empty string, so a blank account and a null
        ' account are both rejected.
        If e.Row.Cells("FromAccount").Value & "" = "" Then
            MessageBox.Show("Account is a required field", My.Resources.ApplicationName, MessageBoxButtons.OK, _
                MessageBoxIcon.Information)

            e.Cancel = True
            Exit Sub
        End If
        If e.Row.Cells("PayAmt").Value.ToString = "" Then
            MessageBox.Show(" Pay Amount is a required field", My.Resources.ApplicationName, MessageBoxButtons.OK, _
                         MessageBoxIcon.Information)

            e.Cancel = True
            Exit Sub
        End If

        'Code to check for more than one A/R or A/P account in the transaction
        For lint_Counter As Integer = 0 To gridUnDepositedPayments.Rows.Count - 1

            Dim lstr_SQL As String = "SELECT AccountTypeName FROM AccountList " & _
                               "INNER JOIN AccountTypeList ON AccountTypeList.AccountTypeID=AccountList.AccountTypeID " & _
                               "WHERE AccountID='" & Replace(gridUnDepositedPayments.Rows(lint_Counter).Cells("FromAccount").Value & "", "'", "''") & "'"

            Dim ls_FirstAccount As String = gf_ExecuteQueryScalar(lstr_SQL, Nothing, False) & ""

            Dim lstr_SQL1 As String = "SELECT AccountTypeName FROM AccountList " & _
                               "INNER JOIN AccountTypeList ON AccountTypeList.AccountTypeID=AccountList.AccountTypeID " & _
                               "WHERE AccountID='" & Replace(gridUnDepositedPayments.ActiveRow.Cells("FromAccount").Value & "", "'", "''") & "'"

            Dim ls_SecondAccount As String = gf_ExecuteQueryScalar(lstr_SQL1, Nothing, False) & ""

            ' The "=" comparisons bind tighter than And. The test is true only when the active
            ' row's account type and another row's account type are both Accounts Receivable or
            ' Accounts Payable.
            If (ls_SecondAccount = "Accounts Receivable" OrElse ls_SecondAccount = "Accounts Payable") And _
                (ls_SecondAccount = "Accounts Receivable" OrElse ls_SecondAccount = "Accounts Payable") = _
                (ls_FirstAccount = "Accounts Receivable" OrElse ls_FirstAccount = "Accounts Payable") And _
                 gridUnDepositedPayments.ActiveRow.Index <> gridUnDepositedPayments.Rows(lint_Counter).Index Then

                MessageBox.Show("Cannot have more than one A/R or A/P accounts in a transaction.", My.Resources.ApplicationName, MessageBoxButtons.OK, _
                  MessageBoxIcon.Information)
                ' The rejected account is put back to its original value before cancelling, so the
                ' grid does not keep showing the rejected choice.
                gridUnDepositedPayments.ActiveRow.Cells("FromAccount").Value = gridUnDepositedPayments.ActiveRow.Cells("FromAccount").OriginalValue
                e.Cancel = True
                Exit Sub
            End If

        Next

        ' The label is parsed back from its currency text. Its format must stay something CDbl
        ' accepts in the current culture.
        ldbl_DepositTotal = CDbl(lblDepositTotal.Text)

        If e.Row.Cells("PayAmt").Value & "" <> "" Then
            If (e.Row.Cells("PayAmt").OriginalValue & "") <> "" Then
                ldbl_OrigPayAmt = CDbl(e.Row.Cells("PayAmt").OriginalValue)
            End If

            ' Only a selected row changes the total, and only by the difference from its original
            ' amount. For example, with a total of 100.00, an original amount of 20 and a new
            ' amount of 35, the total becomes 100 + 35 - 20 = 115.00. A new row has no original
            ' value, so the old amount counts as 0.
            If e.Row.Cells("SEL").Value = 1 Then
                ldbl_DepositTotal = CDbl((ldbl_DepositTotal + e.Row.Cells("PayAmt").Value) - (ldbl_OrigPayAmt))
            Else
                ' An unselected row is not in the total, so its amount leaves the total as it is.
            End If
            lblDepositTotal.Text = ldbl_DepositTotal.ToString("c")

        End If
    End Sub
    
    ''' <summary>
    ''' Handles ticking or unticking Select. It adds the row's amount to the label when the row is
    ''' selected and subtracts it when unselected. For example, with a total of 40.00 and a row of
    ''' 25, ticking gives 65.00 and unticking then returns 40.00.
    ''' </summary>
    Private Sub gridUnDepositedPayments_CellChange(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridUnDepositedPayments.CellChange
        Dim ldbl_DepositTotal As Double
        ldbl_DepositTotal = CDbl(lblDepositTotal.Text)
        If e.Cell.Column.Header.Caption = "Select" Then
            ' Pending edits are committed first, so SEL's Value is read after the toggle rather
            ' than before it.
            gridUnDepositedPayments.UpdateData()
            ' A row with no amount leaves the total as it is.
            If e.Cell.Row.Cells("PayAmt").Value & "" <> "" Then
                If e.Cell.Row.Cells("SEL").Value = 1 Then
                    ldbl_DepositTotal = CDbl(ldbl_DepositTotal + e.Cell.Row.Cells("PayAmt").Value)
                Else
                    ldbl_DepositTotal = CDbl((ldbl_DepositTotal) - (e.Cell.Row.Cells("PayAmt").Value))
                End If
                lblDepositTotal.Text = ldbl_DepositTotal.ToString("c")
            End If
        End If
    End Sub
  
#End Region
 
#Region "Toolbar Methods"
    ''' <summary>
    ''' Dispatches toolbar buttons by tool key. Keys not listed here do nothing.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick

        Dim ls_Key As String

        ls_Key = e.Tool.Key
        If ls_Key = "kApply" Then

            ' After saving, the bank balance is recomputed for the chosen bank account and the
            ' previous-deposits list is reloaded, so both reflect the new deposit.
            Call fp_SaveDeposit()
            txtBankBalance.Text = FormatCurrency(mdlAP.gf_AccountBalance(cmbBankAccount.Value), BQGlobal.DecimalPlaces)
            Call fp_GetPreviousDeposits()
        ElseIf ls_Key = "kEdit" Then
            Call fp_EditDeposit("")
        ElseIf ls_Key = "kDelete" Then
            ' After a delete, the form is reset to a blank new deposit before the bank balance is
            ' refreshed.
            Call fp_DeleteDeposit()
            Call fp_NewDeposit()
            txtBankBalance.Text = FormatCurrency(mdlAP.gf_AccountBalance(cmbBankAccount.Value), BQGlobal.DecimalPlaces)

        ElseIf ls_Key = "kNew" Then
            Call fp_NewDeposit()
            utcDeposits.Tabs(0).Selected = True
        ElseIf ls_Key = "kClose" Then
            Me.Close()
        ElseIf ls_Key = "kPrint" Then
            Call fp_Print("Print")
        ElseIf ls_Key = "kHelp" Then
            ' The help topic depends on the tab, with 103 for tab 0 and 107 for any other tab.
            If utcDeposits.SelectedTab.Index = 0 Then
                Call gp_ShowHelp(103, Me)  'Help for Deposits
            Else
                Call gp_ShowHelp(107, Me)  'Help for Previous Deposits
            End If
        ElseIf ls_Key = "kJournal" Then
            Call fp_Print("Journal")
        ElseIf ls_Key = "kSelectAll" Then
            Call fp_SelectAll()
        ElseIf ls_Key = "kUnSelectAll" Then
            Call fp_UnSelectAll()

        ElseIf ls_Key = "kRefresh" Then
            Call fp_Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Reloads the lookup lists first, so the grids they feed are current before any deposit is
    ''' reloaded.
    ''' </summary>
    Private Sub fp_Refresh()
        Call fp_FillCombbos()
        Call fp_fillAccountComboGrid()
        Call fp_fillDepositorCombo()
        If utcDeposits.SelectedTab.Index = 0 Then
            ' Tab 0 reopens the deposit being edited only while fb_IsEdit is set and a previous
            ' deposit is still active. Otherwise it starts a new deposit.
            If fb_IsEdit = True AndAlso gridPreviousDeposits.ActiveRow IsNot Nothing Then
                Call fp_EditDeposit("")
            Else
                Call fp_NewDeposit()
            End If
        Else
            Call fp_GetPreviousDeposits()
        End If
    End Sub
 
    ''' <summary>
    ''' On tab 0, selects every payment that has an amount and rebuilds the total from zero. On the
    ''' other tab, it selects all previous-deposit rows.
    ''' </summary>
    Private Sub fp_SelectAll()
        Dim li_Counter As Integer
        Try
            If utcDeposits.SelectedTab.Index = 0 Then
                ' Grid events are turned off while SEL is set. Otherwise CellChange would add each
                ' amount again on top of the total rebuilt here.
                gridUnDepositedPayments.EventManager.AllEventsEnabled = False
                lblDepositTotal.Text = FormatCurrency("0", BQGlobal.DecimalPlaces)

                For li_Counter = 0 To gridUnDepositedPayments.Rows.Count - 1
                    ' Rows whose PayAmt is DBNull keep their current SEL value and add nothing.
                    ' For example, rows of 10, null and 25 give a total of 35.00.
                    If gridUnDepositedPayments.Rows(li_Counter).Cells("PayAmt").Value Is DBNull.Value Then Continue For
                    gridUnDepositedPayments.Rows(li_Counter).Cells("SEL").Value = 1
                    lblDepositTotal.Text = FormatCurrency(CDbl(lblDepositTotal.Text) + gridUnDepositedPayments.Rows(li_Counter).Cells("PayAmt").Value, BQGlobal.DecimalPlaces)
                Next

                gridUnDepositedPayments.EventManager.AllEventsEnabled = True
                gridUnDepositedPayments.UpdateData()
            Else
                For li_Counter = 0 To gridPreviousDeposits.Rows.Count - 1
                    gridPreviousDeposits.Rows(li_Counter).Selected = True
                Next
                gridPreviousDeposits.UpdateData()
            End If

        Catch ex As Exception
            Call gp_ExceptionHandler(ex, False, False)
            ' Events are switched back on in the handler too, so an error partway through the loop
            ' does not leave the grid without events.
            gridUnDepositedPayments.EventManager.AllEventsEnabled = True
        End Try
    End Sub
 
    ''' <summary>
    ''' On tab 0, clears SEL on every payment with events off, so CellChange does not subtract each
    ''' amount, and then sets the total to zero directly.
    ''' </summary>
    Private Sub fp_UnSelectAll()
        Dim li_Counter As Integer
        Try
            If utcDeposits.SelectedTab.Index = 0 Then
                gridUnDepositedPayments.EventManager.AllEventsEnabled = False

                For li_Counter = 0 To gridUnDepositedPayments.Rows.Count - 1
                    gridUnDepositedPayments.Rows(li_Counter).Cells("SEL").Value = 0

                Next
                gridUnDepositedPayments.EventManager.AllEventsEnabled = True
                gridPreviousDeposits.UpdateData()
                lblDepositTotal.Text = FormatCurrency("0", BQGlobal.DecimalPlaces)
            Else
                For li_Counter = 0 To gridPreviousDeposits.Rows.Count - 1

                    gridPreviousDeposits.Rows(li_Counter).Selected = False

                Next
                gridPreviousDeposits.UpdateData()
            End If

        Catch ex As Exception
            Call gp_ExceptionHandler(ex, False, False)
            gridUnDepositedPayments.EventManager.AllEventsEnabled = True
        End Try
    End Sub
  
    ''' <summary>
    ''' Prints either the user-chosen report for the selected previous deposits or their journal.
    ''' Both filter on lists of quoted, brace-wrapped IDs.
    ''' </summary>
    Private Sub fp_Print(ByVal ls_Type As String)
        Dim lstr_PrintName() As String
        Dim lstr_DocName() As String

        Dim ls_DtlQuery As String
        Dim ls_ReceiptNo As Object
        Dim ls_ARtransID As String

        Dim ls_SelPrt As String
        ReDim lstr_PrintName(0)
        ReDim lstr_DocName(0)


        If gridPreviousDeposits.ActiveRow Is Nothing Then Exit Sub
        ls_ReceiptNo = "" : ls_ARtransID = ""
        ' With no rows selected, the active row is selected, so at least one ID goes into the
        ' filter.
        If gridPreviousDeposits.Selected.Rows.Count = 0 Then gridPreviousDeposits.ActiveRow.Selected = True

        ' The IDs build up as a comma-separated list, for example '{a}','{b}' for two selected
        ' rows.
        For lint_ctr As Integer = 0 To gridPreviousDeposits.Selected.Rows.Count - 1
            If ls_ReceiptNo = "" Then
                ls_ReceiptNo = "'{" & gridPreviousDeposits.Selected.Rows(lint_ctr).Cells("DepositTransactionID").Value.ToString & "}'"
                ls_ARtransID = "'{" & gridPreviousDeposits.Selected.Rows(lint_ctr).Cells("APTransactionID").Value.ToString & "}'"
            Else
                ls_ReceiptNo += ",'{" & gridPreviousDeposits.Selected.Rows(lint_ctr).Cells("DepositTransactionID").Value.ToString & "}'"
                ls_ARtransID = ls_ARtransID & ",'{" & gridPreviousDeposits.Selected.Rows(lint_ctr).Cells("APTransactionID").Value.ToString & "}'"
            End If
        Next

        If ls_Type = "Print" Then
            'Select report to print
            Dim lForm As New frmSelectReport
            lForm.fs_CallingForm = "FRMAPDEPOSITS"
            lForm.ShowDialog()
            lForm.Dispose()
            lForm = Nothing
            ' An empty gs_SelectedRptPath after the dialog closes is treated as a cancelled
            ' choice, and nothing is printed.
            If gs_SelectedRptPath = "" Then
                Exit Sub
            End If
            ls_DtlQuery = "{DepositDetails.DepositTransactionID} IN [" & ls_ReceiptNo & "]"
            ls_SelPrt = gs_SelectedRptPath
        Else
            ' The journal prints only from tab index 1 with an active row. It uses the fixed
            ' Journal report under the Accounts Payable report folder and filters on the AP
            ' transaction IDs.
            If Not gridPreviousDeposits.ActiveRow Is Nothing And utcDeposits.SelectedTab.Index = 1 Then
                ls_SelPrt = gs_ReportDir + "Accounts Payable\" + "Journal.rpl"
                ls_DtlQuery = "{TransactionDetail.AcTransactionID} IN [" + ls_ARtransID + "]"
            Else
                Exit Sub
            End If
        End If
        gp_PrintReportNET("PV", ls_SelPrt, ls_DtlQuery, 0, lstr_PrintName, lstr_DocName, "", False, "", False, Nothing, "", False, False, "", Nothing, "")
        
    End Sub

#End Region
 
    Private Sub cmbBankAccount_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbBankAccount.InitializeLayout
        ' Only the Account column is shown in the bank account dropdown. Its ID and type columns
        ' stay hidden.
        With e.Layout
            With .Bands(0)
                .Columns("AccountID").Hidden = True
                .Columns("Account").Width = 200
                .Columns("AccountTypeID").Hidden = True
            End With
        End With
        Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub
    
    Private Sub cmbBankAccount_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbBankAccount.BeforeDropDown
        ' The Account column is stretched to the control's current width each time the list opens.
        cmbBankAccount.DisplayLayout.Bands(0).Columns("Account").Width = cmbBankAccount.Width
    End Sub

    
    ''' <summary>
    ''' The account lookup used by the grid is refilled every time a bank account row is selected.
    ''' </summary>
    Private Sub cmbBankAccount_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbBankAccount.RowSelected
        Call fp_fillAccountComboGrid()

    End Sub

End Class
