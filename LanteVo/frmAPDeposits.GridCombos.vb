' Handles the deposit form's drop-down combos, tab switching and saved layout. Three combos
' (accounts, depositors, pay methods) edit cells of the undeposited-payments grid. Before each
' list opens, its handler sizes a column from the grid's active row. The grid's KeyDown opens the
' matching combo with a row already picked. Past deposits are loaded by a query that joins
' deposits to account names and are shown read-only. Window geometry, grid layout and sort, the
' chosen bank account and two column visibility flags are saved and read back under keys named
' after the form.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.data.SqlClient
Imports BQ.SharedClass
Imports BQ.BQCrystalLib
Imports Infragistics.Win
Imports Infragistics
Partial Public Class frmAPDeposits
    Inherits System.Windows.Forms.Form

#Region "Data Members"
#End Region

	''' <summary>
	''' Refreshes the balance each time the bank account changes, formatted as currency with the
	''' shared DecimalPlaces precision; the combo's raw Value is passed as is.
	''' </summary>
	Private Sub cmbBankAccount_ValueChanged(sender As Object, e As EventArgs) Handles cmbBankAccount.ValueChanged
		txtBankBalance.Text = FormatCurrency(gf_GetBankBalance(cmbBankAccount.Value), DecimalPlaces, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
	End Sub

	Private Sub cmbGridAccounts_AfterCloseUp(sender As Object, e As EventArgs) Handles cmbGridAccounts.AfterCloseUp
		' Any exception is swallowed, for example when the list closes with no row picked and
		' SelectedRow is Nothing, so closing the list never raises.
		Try
			' The undeposited funds account is refused as a source: the user is told, and the
			' selection is cleared so the row keeps no such account.
			If cmbGridAccounts.SelectedRow.Cells("AccountID").Value = cUnDepositedFundAccount Then
				MessageBox.Show("Only " & My.Resources.ApplicationName & " can make deposits from Undeposited Funds Account.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
				cmbGridAccounts.SelectedRow = Nothing
			End If
		Catch ex As Exception
		End Try
	End Sub

    Private Sub cmbGridAccounts_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbGridAccounts.BeforeDropDown
        ' Matches the list's Account column to the active row's FromAccount cell so the list lines
        ' up with the cell it edits; skipped when no row is active.
        If gridUnDepositedPayments.ActiveRow Is Nothing = False Then cmbGridAccounts.DisplayLayout.Bands(0).Columns("Account").Width = gridUnDepositedPayments.ActiveRow.Cells("FromAccount").Width
    End Sub

    Private Sub cmbGridAccounts_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbGridAccounts.InitializeLayout
        With e.Layout.Bands(0)
			.Columns("AccountID").Hidden = True
			.Columns("Account").Width = 200
			.Columns("IsInActive").Hidden = True
			' Clearing before adding leaves a single condition even if the layout is initialized
			' again; only rows whose IsInActive equals 0 stay listed, so inactive accounts cannot
			' be picked.
			cmbGridAccounts.Rows.ColumnFilters("IsInActive").ClearFilterConditions()
			cmbGridAccounts.Rows.ColumnFilters("IsInActive").FilterConditions.Add(FilterComparisionOperator.Equals, 0)
		End With
		Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	Private Sub cmbGridDepositor_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbGridDepositor.InitializeLayout
		With e.Layout.Bands(0)
			.Columns("DepositorID").Header.Caption = "Depositor ID"
			.Columns("Name").Header.Caption = "Name"
			.Columns("DepositorType").Header.Caption = "Type"
			.Columns("DepositorType").Width = 35

			' The value list shows a picture for each stored DepositorType number: 2 shows the
			' client image, 1 the employee image and 0 the vendor image. DataValueAndPicture keeps
			' the number beside the icon.
			Dim vl As ValueList
			vl = e.Layout.ValueLists.Add("DepositorType")
			vl.DisplayStyle = ValueListDisplayStyle.DataValueAndPicture

			Dim vli As ValueListItem
			vli = vl.ValueListItems.Add(2)
			vli.Appearance.Image = My.Resources.Client
			vli.Appearance.ImageHAlign = HAlign.Center

			vli = vl.ValueListItems.Add(1)
			vli.Appearance.Image = My.Resources.Employee
			vli.Appearance.ImageHAlign = HAlign.Center

			vli = vl.ValueListItems.Add(0)
			vli.Appearance.Image = My.Resources.vendor
			vli.Appearance.ImageHAlign = HAlign.Center

			.Columns("DepositorType").ValueList = vl
		End With
		' The combos and the previous-deposits grid all get the shared color scheme through the
		' same call with identical arguments.
		Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	Private Sub cmbGridDepositor_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbGridDepositor.BeforeDropDown
		' Sizes DepositorID so that it and the Name column together fill the active Pay Method
		' cell; a 150-pixel cell with a 100-pixel Name column gives a 50-pixel ID column.
		If gridUnDepositedPayments.ActiveRow Is Nothing = False Then cmbGridDepositor.DisplayLayout.Bands(0).Columns("DepositorID").Width = gridUnDepositedPayments.ActiveRow.Cells("Pay Method").Width - cmbGridDepositor.DisplayLayout.Bands(0).Columns("Name").Width
	End Sub

	Private Sub cmbGridPayMethod_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbGridPayMethod.InitializeLayout
		Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

    Private Sub cmbGridPayMethod_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbGridPayMethod.BeforeDropDown
        ' The Method column takes the full width of the active row's Pay Method cell.
        If gridUnDepositedPayments.ActiveRow Is Nothing = False Then cmbGridPayMethod.DisplayLayout.Bands(0).Columns("Method").Width = gridUnDepositedPayments.ActiveRow.Cells("Pay Method").Width
    End Sub

	''' <summary>
	''' Docks the toolbar at the top only when DockedPosition was stored as "1"; the default "0"
	''' leaves the designer docking. Column preferences are then loaded for every column of band 0.
	''' </summary>
	Private Sub fp_GetRegSettings()
		'Description:			Get Form and grid layout.
		Call gp_SetFormPosition(Me, 0, 0, False, False)

		If gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "1" Then
			Me.TB.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
		End If

		Call gp_GetPreferences(Me.Name, gridUnDepositedPayments, gridUnDepositedPayments.DisplayLayout.Bands(0).Columns.Count, False, False)
	End Sub

	Private Sub fp_SaveRegSettings()
		'Description:		Save any relevant settings (Form position, grid layout) in registry
		Cursor.Current = Cursors.WaitCursor
		' DoEvents lets the wait cursor paint before the registry writes start; the cursor is
		' reset near the end.
		Application.DoEvents()

		' Two sets of geometry keys are kept. Plain Top/Height/Width/Left are used when the main
		' tabbed container is disabled, the Tabbed variants when it is enabled. State "0" means
		' normal and "2" maximized; a minimized form writes no geometry or state.
		If frmMain.DefInstance.MainTabbedCtr.Enabled = False Then
			If Me.WindowState = FormWindowState.Normal Then
				' Save the top,left,width and height.
				Call gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
			ElseIf Me.WindowState = FormWindowState.Maximized Then
				Call gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
			End If
		Else
			If Me.WindowState = FormWindowState.Normal Then
				' Save the top,left,width and height.
				Call gf_SaveRegSetting("BQ2013", Me.Name, "TopTabbed", Me.Top)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "HeightTabbed", Me.Height)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "WidthTabbed", Me.Width)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "LeftTabbed", Me.Left)
				Call gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
			ElseIf Me.WindowState = FormWindowState.Maximized Then
				Call gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
			End If
		End If

		' Widths, row height, column order and sort of band 0 are saved; the sort is stored under
		' its record sort/source keys with ID as the key column.
		Call gp_RegistrySetColWidths(Me, gridUnDepositedPayments, gridUnDepositedPayments.DisplayLayout.Bands(0).Columns.Count)
		Call gp_RegistrySetRowHeight(Me, gridUnDepositedPayments)
		Call gp_RegistrySetColPos(Me, gridUnDepositedPayments, gridUnDepositedPayments.DisplayLayout.Bands(0).Columns.Count)
		Call SaveGridSort(gridUnDepositedPayments, Me.Name, "RECORDSORTUnDepositedPayments", "RECORDSOURCEUnDepositedPayments", "ID")

		' Appending an empty string turns a Nothing value into "", so a string is always stored.
		Dim lsBankAccount As String = cmbBankAccount.Value & ""

		Call gf_SaveRegSetting("BQ2013", Me.Name, "CMBBANKACCOUNT", lsBankAccount)

		With gridUnDepositedPayments.DisplayLayout.Bands(0)
			' Keeps the Hidden flags of PayDate and Paymemo so those columns keep their visibility
			' next time.
			Call gf_SaveRegSetting("BQ2013", Me.Name, "PayDate", .Columns("PayDate").Hidden)
			Call gf_SaveRegSetting("BQ2013", Me.Name, "Paymemo", .Columns("Paymemo").Hidden)
		End With
		Cursor.Current = Cursors.Default
		gp_ShowConfirmMessage("", False, True)

		' Usage tracking is ended only when the global instrumentation object exists.
		If objBQInstrumentGlobal Is Nothing = False Then objBQInstrumentGlobal.EndUsageTrack(Me.Name)
	End Sub

	Private Sub utcDeposits_SelectedTabChanged(sender As Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles utcDeposits.SelectedTabChanged
		' On tab 0, Apply follows update rights when the Deposit table has rows and add rights
		' when it is empty, and Edit, Delete and Journal are off. On the other tab, Apply is off,
		' Edit and Delete follow their rights and Journal is on.
		If utcDeposits.SelectedTab.Index = 0 Then
			TB.Tools("kApply").SharedProps.Enabled = If(fds_APDeposit.Tables("Deposit").Rows.Count > 0, fbAllowUpdate, fbAllowAddNew)
			TB.Tools("kEdit").SharedProps.Enabled = False
			TB.Tools("kDelete").SharedProps.Enabled = False
			TB.Tools("kJournal").SharedProps.Enabled = False
		Else
			TB.Tools("kApply").SharedProps.Enabled = False
			TB.Tools("kEdit").SharedProps.Enabled = fbAllowUpdate
			TB.Tools("kDelete").SharedProps.Enabled = fbAllowDelete
			TB.Tools("kJournal").SharedProps.Enabled = True
		End If
	End Sub

#Region "Previous Deposits"
	Private Function fp_GetPreviousDeposits() As DataTable
		'Get Existing Deposit.
		Dim lsSQL As String = "SELECT D.*,D.DepositToAccountID + ' . ' + AL.AccountName AS DepositAccountID FROM Deposit D INNER JOIN AccountList AL ON AL.AccountID=D.DepositToAccountID;"
		Dim ldtTemp As DataTable
		ldtTemp = gf_GetDataTable(lsSQL, cnGlobal)
		gridPreviousDeposits.DataSource = ldtTemp
	End Function

	Private Sub gridPreviousDeposits_BeforeRowsDeleted(sender As Object, e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridPreviousDeposits.BeforeRowsDeleted
		' Turns off the grid's own delete confirmation prompt.
		e.DisplayPromptMsg = False
	End Sub

	Private Sub gridPreviousDeposits_InitializeLayout(sender As System.Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridPreviousDeposits.InitializeLayout
		With e.Layout.Bands(0)
			.Columns("DepositTransactionID").Hidden = True
			.Columns("ApTransactionID").Hidden = True
			.Columns("TransactionMemo").Hidden = True
			.Columns("CreatedOn").Hidden = True
			.Columns("LastUpdated").Hidden = True
			.Columns("LastUpdatedBy").Hidden = True
			.Columns("DepositToAccountID").Hidden = True

			' VisiblePosition 0 to 2 orders the visible columns as deposit account, date, then
			' amount.
			.Columns("DepositAccountID").Header.Caption = "Deposit Account"
			.Columns("DepositAccountID").Header.VisiblePosition = 0

			.Columns("TransactionDate").Header.Caption = "Date"
			.Columns("TransactionDate").Header.VisiblePosition = 1

			.Columns("DepositTotal").Header.Caption = "Pay Amt"
			.Columns("DepositTotal").Format = "c"
			.Columns("DepositTotal").FormatInfo = BQNumberFormatInfo
			.Columns("DepositTotal").CellAppearance.TextHAlign = HAlign.Right
			.Columns("DepositTotal").Header.Appearance.TextHAlign = HAlign.Right
			.Columns("DepositTotal").Header.VisiblePosition = 2

			' Every column is read-only and deletion is off, so this grid is only for viewing
			' deposits and picking one.
			For liIndx As Integer = 0 To .Columns.Count - 1
				.Columns(liIndx).CellActivation = Activation.NoEdit
			Next

			.Override.AllowDelete = DefaultableBoolean.False
		End With
		Dim lsCaption As String = "DepositTotal"
		' Adds a summary over DepositTotal labelled Pay Amount.
		Call gp_SetGridSummary(lsCaption, sender, False, "Pay Amount")
		' The sender is late bound here, which Option Strict Off allows.
		sender.DisplayLayout.AutoFitStyle = mdlGDecl.AF_STYLE.ResizeAllColumns
		Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	''' <summary>
	''' Double-clicking a row opens it through fp_EditDeposit with an empty argument.
	''' </summary>
	Private Sub gridPreviousDeposits_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridPreviousDeposits.DoubleClickRow
		'Load deposit detail.
		Call fp_EditDeposit("")
	End Sub
#End Region

#Region "Undeposited Payments"

	Private Sub cmbGridDepositor_RowSelected(sender As Object, e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbGridDepositor.RowSelected
		' Copies the picked depositor's type into the active payment row so its type picture
		' follows the depositor.
		If cmbGridDepositor.SelectedRow Is Nothing = False Then gridUnDepositedPayments.ActiveRow.Cells("DepositorType").Value = cmbGridDepositor.SelectedRow.Cells("DepositorType").Value
	End Sub

	Private Sub gridUnDepositedPayments_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridUnDepositedPayments.InitializeRow
	End Sub

#End Region

	Private Sub llblHowDoI_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles llblHowDoI.MouseDown
		' Opens the help menu at offset (3, 15) from the link label's top-left corner, just under
		' its text.
		cmnuHowDoI.Show(llblHowDoI, New Point(3, 15))
	End Sub

	Private Sub mnuHowDoI2_Click(sender As System.Object, e As System.EventArgs) Handles mnuHowDoI2.Click
		Dim lsHeader As String
		Dim liHelpID As Short = 0

		' The clicked item's text picks the help topic: "Make Deposit" maps to 119, and any other
		' item keeps 0.
		lsHeader = DirectCast(sender, MenuItem).Text
		If lsHeader = "Make Deposit" Then
			liHelpID = 119
		End If
		Try
		Catch myException As Exception
		End Try
	End Sub

	Private Sub gridUnDepositedPayments_Error(sender As Object, e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles gridUnDepositedPayments.Error
		' Cancelling stops the grid's default error dialog.
		e.Cancel = True
	End Sub

	Private Sub gridUnDepositedPayments_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles gridUnDepositedPayments.KeyDown
		If gridUnDepositedPayments.ActiveCell Is Nothing = False Then
			' Resume Next keeps the handler going when a combo has no selected row or too few
			' rows, so the list still drops down.
			On Error Resume Next
			Select Case gridUnDepositedPayments.ActiveCell.Column.ToString
				Case "DepositorID"
					' Any key but Tab opens the list when it is closed. Before that, the selection
					' moves to row index 1 for depositors and pay methods.
					If gridUnDepositedPayments.ActiveCell.DroppedDown = False AndAlso e.KeyCode <> Keys.Tab Then
						cmbGridDepositor.SelectedRow.Selected = False
						cmbGridDepositor.Rows(1).Selected = True
						gridUnDepositedPayments.ActiveCell.DroppedDown = True
					End If
				Case "FromAccount"
					If gridUnDepositedPayments.ActiveCell.DroppedDown = False AndAlso e.KeyCode <> Keys.Tab Then
						cmbGridAccounts.SelectedRow.Selected = False
						' GetRowAtVisibleIndex(0) gives the first account left by the IsInActive
						' filter, and its Index turns that into a Rows position.
						cmbGridAccounts.Rows(cmbGridAccounts.Rows.GetRowAtVisibleIndex(0).Index).Selected = True
						gridUnDepositedPayments.ActiveCell.DroppedDown = True
					End If
				Case "Pay Method"
					If gridUnDepositedPayments.ActiveCell.DroppedDown = False AndAlso e.KeyCode <> Keys.Tab Then
						cmbGridPayMethod.SelectedRow.Selected = False
						cmbGridPayMethod.Rows(1).Selected = True
						gridUnDepositedPayments.ActiveCell.DroppedDown = True
					End If
			End Select
		End If
	End Sub

	Private Sub cmbBankAccount_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmbBankAccount.KeyDown
		' Key handling for the bank combo is passed to the shared gp_ddkeyup.
		gp_ddkeyup(e, CType(sender, Infragistics.Win.UltraWinGrid.UltraCombo), True)
	End Sub
End Class
