' Event handlers and helpers for a dialog that serves several purposes: switching a custom-list
' editor between new and browse modes, laying out lookup combos, driving a floating spell/format
' toolbar for two rich-text memo boxes, filtering keys in numeric fields, and merging one account
' into another. fp_NewMode keeps the toolbar tools, the name textbox/combo swap and the detail
' grid's column filter consistent with each other. The memo handlers share fb_isMouseDown, so
' toolbar updates wait until a mouse selection ends. For merging, fp_FillMergeAccountID must load
' candidates from fs_accountDetail before fp_Merge reassigns the selected account and deletes the
' old one.
#Region "Imports..."
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports BQInvoicesToLedesExportWiz2013
Imports BQCCProcess2013
Imports BQInitialSetupWizard2013.clsSpellProvider
#End Region

Partial Public Class frmGenDialog
	Inherits System.Windows.Forms.Form

#Region "Variable..."
#End Region

	''' <summary>
	''' Puts the list editor into new mode (True) or browse mode (False). New mode hides the combo,
	''' shows a blank name textbox and disables the detail grid. Browse mode re-enables New, shows
	''' the combo, and enables Delete, DeleteItem and the grid only when a list row is selected.
	''' </summary>
	Friend Sub fp_NewMode(ByVal lbIsNewMode As Boolean)
		'this is to disable the unwanted controls

		If lbIsNewMode Then

			TB.Tools("kNew").SharedProps.Enabled = False
			TB.Tools("kSave").SharedProps.Enabled = True
			TB.Tools("kCancel").SharedProps.Enabled = True
			TB.Tools("kDelete").SharedProps.Enabled = False
			TB.Tools("kDeleteItem").SharedProps.Enabled = False

			lblListname.Text = "New List:"

			gridCustomListDetail.Enabled = False

			cmbddList.Visible = False
			cmbddList.LimitToList = False

			utxtListName.Text = ""
			utxtListName.Visible = True
			utxtListName.Focus()

			' Filters the detail grid's second column against Guid.Empty instead of a real list
			' ID. Unlike the browse branch, existing conditions are not cleared first, so this one
			' is added alongside any already present.
			gridCustomListDetail.Rows.ColumnFilters(1) _
			.FilterConditions.Add(FilterComparisionOperator.Match, System.Guid.Empty)

		Else
			TB.Tools("kNew").SharedProps.Enabled = True
			TB.Tools("kSave").SharedProps.Enabled = False
			TB.Tools("kCancel").SharedProps.Enabled = False
			' Delete tools start disabled here and are turned back on below only when a list is
			' selected.
			TB.Tools("kDelete").SharedProps.Enabled = False
			TB.Tools("kDeleteItem").SharedProps.Enabled = False


			lblListname.Text = "List Name:"

			' Cleared first so the grid is filtered only by the current selection, not by
			' conditions from earlier calls.
			gridCustomListDetail.Rows.ColumnFilters.ClearAllFilters()

			If cmbddList.SelectedRow IsNot Nothing Then
				TB.Tools("kOk").SharedProps.Enabled = True
				TB.Tools("kDelete").SharedProps.Enabled = True
				TB.Tools("kDeleteItem").SharedProps.Enabled = True

				' The detail grid's second column is matched to the selected list's first cell.
				' For example, selecting a list whose ID cell is X shows only detail rows whose
				' column 1 equals X.
				gridCustomListDetail.Rows.ColumnFilters(1) _
				.FilterConditions.Add(FilterComparisionOperator.Equals, cmbddList.SelectedRow.Cells(0).Value)

			Else
				utxtListName.Text = ""
				gridCustomListDetail.Rows.ColumnFilters(1) _
				.FilterConditions.Add(FilterComparisionOperator.Match, System.Guid.Empty)
			End If


			' Or evaluates both operands; either an empty combo or no selection leaves the grid
			' disabled.
			If cmbddList.Rows.Count = 0 Or cmbddList.SelectedRow Is Nothing Then
				gridCustomListDetail.Enabled = False
			Else
				gridCustomListDetail.Enabled = True
			End If

			utxtListName.Visible = False
			' Restores LimitToList, which new mode switched off while the combo was hidden.
			cmbddList.LimitToList = True
			cmbddList.Visible = True
			cmbddList.Focus()
		End If

	End Sub


	Private Sub utxtListName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles utxtListName.TextChanged

	End Sub

	Private Sub utxtListName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles utxtListName.Validating

	End Sub

	''' <summary>
	''' The data source may expose the key as EmployeeID or as ID. The first Try falls back to ID
	''' when EmployeeID is missing, and bFlag records which was found so DisplayMember and
	''' ValueMember below use the same column.
	''' </summary>
	Private Sub cmbAllocatePSEmployeeID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbAllocatePSEmployeeID.InitializeLayout
		Dim bFlag As Boolean = True
		With e.Layout
			.ScrollBounds = ScrollBounds.ScrollToLastItem
			With .Bands(0)

				Try
					.Columns("EmployeeID").Header.Caption = "ID"
					.Columns("EmployeeID").Width = 80
				Catch ex As Exception
					bFlag = False
					.Columns("ID").Header.Caption = "ID"
					.Columns("ID").Width = 80
				End Try
				' The Name column is optional; a missing column is ignored.
				Try
					.Columns("Name").Header.Caption = "First Name"
				Catch ex As Exception
				End Try

				.Columns("EmpLName").Header.Caption = "Last Name"
				.Columns("EmpMI").Header.Caption = "MI"
				.Columns("EmpMI").Hidden = True

				.Columns("isSub").Header.Caption = "Sub"
				.Columns("isSub").Width = 25

				.Columns("IsGroup").Header.Caption = "Group"
				.Columns("IsGroup").Width = 40

				' Each time this runs, it adds the two value lists isSub and IsGroup. When lists
				' already exist, the first two are removed so adding the same keys again does not
				' collide; this assumes those two occupy positions 0 and 1.
				If e.Layout.ValueLists.Count > 0 Then
					e.Layout.ValueLists.Remove(0)
					e.Layout.ValueLists.Remove(0)
				End If
				' Shows the flag as a picture: 0 (False) shows no image, and -1 (the VB value of
				' True) shows the vendor icon.
				Dim lVlist As ValueList = e.Layout.ValueLists.Add(("isSub"))
				lVlist.DisplayStyle = ValueListDisplayStyle.Picture

				Dim lValueItem As ValueListItem
				lValueItem = lVlist.ValueListItems.Add(0)
				lValueItem.Appearance.Image = Nothing
				lValueItem.Appearance.ImageHAlign = HAlign.Center

				lValueItem = lVlist.ValueListItems.Add(-1)
				lValueItem.Appearance.Image = My.Resources.vendor
				lValueItem.Appearance.ImageHAlign = HAlign.Center
				.Columns("isSub").ValueList = lVlist

				' Same picture mapping for IsGroup, using the group icon.
				Dim lVlistIsGroup As ValueList = e.Layout.ValueLists.Add(("IsGroup"))
				lVlistIsGroup.DisplayStyle = ValueListDisplayStyle.Picture

				Dim lValueItemIsGroup As ValueListItem
				lValueItemIsGroup = lVlistIsGroup.ValueListItems.Add(0)
				lValueItemIsGroup.Appearance.Image = Nothing
				lValueItemIsGroup.Appearance.ImageHAlign = HAlign.Center

				lValueItemIsGroup = lVlistIsGroup.ValueListItems.Add(-1)
				lValueItemIsGroup.Appearance.Image = My.Resources.Group
				lValueItemIsGroup.Appearance.ImageHAlign = HAlign.Center
				.Columns("IsGroup").ValueList = lVlistIsGroup

			End With
		End With

		With cmbAllocatePSEmployeeID
			If bFlag Then
				.DisplayMember = "EmployeeID"
				.ValueMember = "EmployeeID"
			Else
				.DisplayMember = "ID"
				.ValueMember = "ID"
			End If
		End With
		' Shared layout and colour helpers are applied after the per-column setup.
		mdlGProc.gp_SetGridlayout(e, False)
		mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	''' <summary>
	''' Columns are addressed by position: column 0 is captioned ID and widened, and column 1 is
	''' Name. The IsGroup picture list is attached only when the source has that column.
	''' </summary>
	Private Sub cmbAllocatePSProjectID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbAllocatePSProjectID.InitializeLayout
		With e.Layout
			.ScrollBounds = ScrollBounds.ScrollToLastItem
			With .Bands(0)
				.Columns(0).Width = 200
				.Columns(0).Header.Caption = "ID"
				.Columns(1).Header.Caption = "Name"
				If .Columns.Exists("IsGroup") Then
					.Columns("IsGroup").Header.Caption = "Group"

					Dim lVlistIsGroup As ValueList = e.Layout.ValueLists.Add(("IsGroup"))
					lVlistIsGroup.DisplayStyle = ValueListDisplayStyle.Picture

					Dim lValueItemIsGroup As ValueListItem
					lValueItemIsGroup = lVlistIsGroup.ValueListItems.Add(0)
					lValueItemIsGroup.Appearance.Image = Nothing
					lValueItemIsGroup.Appearance.ImageHAlign = HAlign.Center

					lValueItemIsGroup = lVlistIsGroup.ValueListItems.Add(-1)
					lValueItemIsGroup.Appearance.Image = My.Resources.Group
					lValueItemIsGroup.Appearance.ImageHAlign = HAlign.Center
					.Columns("IsGroup").ValueList = lVlistIsGroup
				End If

			End With
			' Clicking a header sorts by that one column.
			.Override.HeaderClickAction = HeaderClickAction.SortSingle
		End With
		mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	Private Sub cmbAllocateItemID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbAllocateItemID.InitializeLayout
		' Reuses frmAllocate's item combo layout so both forms show item IDs the same way.
		frmAllocate.cmbItemIDForGrid_InitializeLayout(sender, e)
	End Sub

	''' <summary>
	''' One key handler serves all three allocation combos; gp_ddkeyup receives the combo that
	''' raised the event.
	''' </summary>
	Private Sub cmbAllocatePSEmployeeID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbAllocatePSEmployeeID.KeyDown, cmbAllocateItemID.KeyDown, cmbAllocatePSProjectID.KeyDown
		gp_ddkeyup(e, sender, True)
	End Sub


	''' <summary>
	''' Clears text that did not resolve to a row, so an unmatched typed value is not left in the
	''' box. sender is used late-bound, so it must expose SelectedRow and Text.
	''' </summary>
	Private Sub cmbAllocatePSEmployeeID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAllocatePSEmployeeID.Validated, cmbAllocateItemID.Validated, cmbAllocatePSProjectID.Validated
		If sender.SelectedRow Is Nothing Then
			sender.Text = ""
		End If
	End Sub

	Private Sub txtCliNotes_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliNotes.Enter, txtToDoTEMemo.Enter
		If TBSpell.Toolbars(0).Visible = False Then
			TBSpell.Toolbars(0).Visible = True

			If Me.DialogType = frmGenDialog.DlgType.ToDoTE Then
				TBSpell.Toolbars(0).FloatingLocation = Me.PointToScreen(New Point(txtToDoTEDescription.Location.X, txtToDoTEDescription.Location.Y - 10))
			Else
				TBSpell.Toolbars(0).FloatingLocation = Me.PointToScreen(New Point(ExpandableGroupBoxMemo.Location.X, ExpandableGroupBoxMemo.Location.Y))
			End If

		End If
	End Sub
	''' <summary>
	''' Autocomplete key tracing applies only to the client notes box, not the to-do memo.
	''' </summary>
	Private Sub txtCliNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCliNotes.KeyDown
		g_objAutoComp.cf_traceKey(txtCliNotes, e)
	End Sub
	Private Sub txtCliNotes_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCliNotes.MouseDown
		' Set here and cleared on MouseUp, so SelectionChanged can skip updates while a drag
		' selection is in progress.
		fb_isMouseDown = True
	End Sub

	Private Sub txtCliNotes_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCliNotes.MouseUp
		fb_isMouseDown = False
	End Sub

	Private Sub txtCliNotes_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliNotes.SelectionChanged, txtToDoTEMemo.SelectionChanged
		' Updates the toolbar state from the new selection only when no mouse button is held.
		If Not fb_isMouseDown Then
			gp_RTBSelectionChanged(sender, e, sender, TBSpell)
		End If

	End Sub
	''' <summary>
	''' Hides the toolbar when the memo loses focus after validation; any error doing so is ignored.
	''' </summary>
	Private Sub txtCliNotes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliNotes.Validated, txtToDoTEMemo.Validated
		Try
			TBSpell.Toolbars(0).Visible = False
		Catch ex As Exception

		End Try
	End Sub


	Private Sub cmbMemo_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbMemo.BeforeDropDown
		' Stretches the single visible column to the combo's current width each time the list
		' opens.
		cmbMemo.DisplayLayout.Bands(0).Columns(0).Width = cmbMemo.Width
	End Sub

	Private Sub cmbMemo_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbMemo.InitializeLayout
		e.Layout.Bands(0).ColHeadersVisible = False
		mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	Private Sub cmbMemo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbMemo.KeyDown
		gp_ddkeyup(e, Me.cmbMemo, True)
	End Sub

	Private Sub cmbRef_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbRef.BeforeDropDown
		' Same width sync as cmbMemo.
		cmbRef.DisplayLayout.Bands(0).Columns(0).Width = cmbRef.Width
	End Sub

	Private Sub cmbRef_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbRef.InitializeLayout
		e.Layout.Bands(0).ColHeadersVisible = False
		mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)
	End Sub

	Private Sub cmbRef_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbRef.KeyDown
		gp_ddkeyup(e, Me.cmbRef, True)
	End Sub

	Private Sub TBSpell_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TBSpell.ToolClick
		Try
			If Me.DialogType = frmGenDialog.DlgType.ToDoTE Then
				gp_SpellCheckToolClick(sender, e, txtToDoTEMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
			Else
				gp_SpellCheckToolClick(sender, e, txtCliNotes, TBSpell, fntStyle, ls_fontName, li_fontsize)
			End If
		Catch ex As Exception
		End Try
	End Sub

	Private Sub TBSpell_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles TBSpell.ToolValueChanged
		Try
			Select Case e.Tool.Key
				Case "kFontSize", "kFontList"
					' Builds click arguments for the changed tool, so font size and font list
					' changes go through the same click handling with a null sender.
					Dim lToolClickEventArgs As New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(e.Tool, Nothing)
					If Me.DialogType = frmGenDialog.DlgType.ToDoTE Then

						gp_SpellCheckToolClick(Nothing, lToolClickEventArgs, txtToDoTEMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
					Else
						gp_SpellCheckToolClick(Nothing, lToolClickEventArgs, txtCliNotes, TBSpell, fntStyle, ls_fontName, li_fontsize)
					End If
			End Select
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Shared by both date fields. The check below relies on gp_DoNumKeyPress setting the code to 0
	''' to reject a key, and e.Handled then stops the character from being entered.
	''' </summary>
	Private Sub txtAllocatePSIncStartDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAllocatePSIncStartDate.KeyPress, txtAllocatePSIncEndDate.KeyPress

		Dim li_KeyAscii As Short
		li_KeyAscii = Asc(e.KeyChar)
		mdlGProc.gp_DoNumKeyPress(sender, li_KeyAscii)

		If li_KeyAscii = 0 Then
			e.Handled = True
		End If

	End Sub

	Private Sub txtAllocatePSIncEndDate_Validating(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles txtAllocatePSIncEndDate.Validating
		' Only the end date is checked here. A non-numeric entry is blanked rather than cancelling
		' the focus change.
		If Not IsNumeric(sender.Text.Trim) Then
			sender.Text = ""
		End If
	End Sub

	Private Sub txtNewPwdVerify_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNewPwdVerify.KeyDown, txtCurrentPwd.KeyDown
		Try
			' Enter in either password box submits through fp_DCAAPasswordOK.
			If e.KeyCode = Keys.Enter Then
				fp_DCAAPasswordOK()
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' fs_accountDetail holds "parentAccountID,accountTypeID". For example, "1200,2" lists active
	''' accounts of type 2 other than 1200 as merge targets.
	''' </summary>
	Private Sub fp_FillMergeAccountID()
		Dim lsSQL As String
		Dim lnMergeAccountTypeID As Integer
		Dim lsMergeAccountID As String
		Dim lsParentAccountID As String
		Try
			lsParentAccountID = fs_accountDetail.Split(",")(0)
			' A non-numeric type throws here, before the DataSource is touched, so the combo keeps
			' its previous rows and the error is swallowed.
			lnMergeAccountTypeID = Integer.Parse(fs_accountDetail.Split(",")(1))
			lsSQL = "SELECT AccountID,AccountID + ' . ' + AccountName AS Account,AccountTypeName As [Account Type] "
			lsSQL = lsSQL & "FROM AccountList "
			lsSQL = lsSQL & "INNER JOIN AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID "
			lsSQL = lsSQL & " WHERE IsInActive=0 "
			' The type is concatenated as an integer; the account ID has its single quotes doubled
			' to stay inside the SQL string literal.
			lsSQL = lsSQL & " AND AccountTypeList.AccountTypeID=" & lnMergeAccountTypeID & " AND AccountID<>'" & Replace(lsParentAccountID, "'", "''") & "';"
			' The combo is unbound before the new table is assigned.
			cmbMergeAccountID.DataSource = Nothing
			cmbMergeAccountID.DataSource = gf_GetDataTable(lsSQL, mdlGDatabase.cnGlobal)
			cmbMergeAccountID.DisplayMember = "Account"
			cmbMergeAccountID.ValueMember = "AccountID"
		Catch ex As Exception
		End Try
	End Sub

	Private Sub cmbMergeAccountID_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles cmbMergeAccountID.InitializeLayout
		Try
			mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)
			With e.Layout.Bands(0)

				.Columns("AccountID").Header.Caption = "Account ID"
				' The ID column stays as the value member but is hidden, because the combined "ID
				' . Name" column already shows it.
				.Columns("AccountID").Hidden = True

			End With
			e.Layout.Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Left
			e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
		Catch ex As Exception
			gp_ExceptionHandler(ex, False, True)
		End Try
	End Sub

	''' <summary>
	''' Merges the account named first in fs_accountDetail into the one selected in
	''' cmbMergeAccountID. The old account row is deleted only after frmChange.fp_changeCOA reports
	''' success; any exception aborts silently.
	''' </summary>
	Private Sub fp_Merge()
		Dim lsRepString As String
		Dim lsFindString As String
		Dim lsSQL As String
		Try
			' Nothing happens without both an active row and a value.
			If cmbMergeAccountID.ActiveRow Is Nothing OrElse cmbMergeAccountID.Value Is Nothing Then Return
			lsFindString = fs_accountDetail.Split(",")(0)
			lsRepString = cmbMergeAccountID.Value
			If frmChange.fp_changeCOA(lsRepString, lsFindString, False) Then
				lsSQL = "DELETE FROM AccountList WHERE AccountID='" & Replace(lsFindString, "'", "''") & "'"
				gf_ExecuteQuery(lsSQL, Nothing)
				' The type part is a string compared with numbers through implicit conversion.
				' Merging an account of type 0, 1 or 2 rebuilds the main form's account register
				' menu.
				If fs_accountDetail.Split(",")(1) = 2 OrElse fs_accountDetail.Split(",")(1) = 0 OrElse fs_accountDetail.Split(",")(1) = 1 Then
					frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
				End If
			End If
		Catch ex As Exception

		End Try

	End Sub

	Private Sub cmbMergeAccountID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbMergeAccountID.KeyDown
		Try
			' Any key opens the list if it is closed, so typing always shows the candidates.
			If Not cmbMergeAccountID.IsDroppedDown Then
				cmbMergeAccountID.PerformAction(Infragistics.Win.UltraWinGrid.UltraComboAction.Dropdown)
			End If

		Catch ex As Exception

		End Try

	End Sub


End Class
