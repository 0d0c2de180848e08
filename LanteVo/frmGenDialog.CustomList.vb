' Runs several modes of one general-purpose dialog. These modes gather allocation choices into the
' shared foArray before closing with OK, check or change a stored password, maintain custom
' drop-down lists and their items, and copy payment entries into frmManInv. Custom lists live in
' two tables of dsCustomFields: cmbddList picks a list, and gridCustomListDetail shows only that
' list's items through a column filter set when a list is selected. Each added list, and each edit
' or delete of items, goes to the database at once through daCustomddList or daCustomddListDetail;
' on an OleDb error the DataSet's pending changes are undone with RejectChanges. Successful saves
' write a user and action record through WriteToEventLogFile, and the dialog's position is stored
' per DialogType when it closes.
Option Strict Off
Option Explicit On

Imports LanteVo.GetRegistrySettings
Imports System.Data.OleDb

Partial Public Class frmGenDialog
    Inherits System.Windows.Forms.Form

    Public Sub fp_AllocatePasteSpecialOK()
        ' Each of the three combos is passed in turn as the sender to the same Validated handler,
        ' so its effect on each combo is applied before any SelectedRow is read below.
        cmbAllocatePSEmployeeID_Validated(cmbAllocatePSEmployeeID, New System.EventArgs)
        cmbAllocatePSEmployeeID_Validated(cmbAllocateItemID, New System.EventArgs)
        cmbAllocatePSEmployeeID_Validated(cmbAllocatePSProjectID, New System.EventArgs)

        ' Slots 0 to 10 of foArray are the result the caller reads after OK. A slot keeps its
        ' earlier value when its combo has no selected row or its date box is blank. IDs come from
        ' an "ID" column when the row has one, otherwise from "ProjectID" or "EmployeeID", so
        ' either row shape works.
        If cmbAllocatePSProjectID.SelectedRow IsNot Nothing Then
            If cmbAllocatePSProjectID.SelectedRow.Cells.Exists("ID") Then
                foArray(0) = cmbAllocatePSProjectID.SelectedRow.Cells("ID").Value
            Else
                foArray(0) = cmbAllocatePSProjectID.SelectedRow.Cells("ProjectID").Value
            End If
        End If
        If cmbAllocatePSEmployeeID.SelectedRow IsNot Nothing Then
            If cmbAllocatePSEmployeeID.SelectedRow.Cells.Exists("ID") Then
                foArray(1) = cmbAllocatePSEmployeeID.SelectedRow.Cells("ID").Value
            Else
                foArray(1) = cmbAllocatePSEmployeeID.SelectedRow.Cells("EmployeeID").Value
            End If
            ' Slot 2 tells the caller whether the employee in slot 1 is a group.
            foArray(2) = cmbAllocatePSEmployeeID.SelectedRow.Cells("IsGroup").Value
        End If

        If cmbAllocateItemID.SelectedRow IsNot Nothing Then
            foArray(3) = cmbAllocateItemID.SelectedRow.Cells("ID").Value
            foArray(4) = cmbAllocateItemID.SelectedRow.Cells("IsGroup").Value
            foArray(5) = cmbAllocateItemID.SelectedRow.Cells("Type").Value
        End If

        ' Dates are stored as the entered text, unparsed. A box holding only spaces leaves its
        ' slot unchanged.
        If txtAllocatePSIncStartDate.Text.Trim <> "" Then
            foArray(6) = txtAllocatePSIncStartDate.Text
        End If
        If txtAllocatePSIncEndDate.Text.Trim <> "" Then
            foArray(7) = txtAllocatePSIncEndDate.Text
        End If
        ' The three check boxes fill slots 8 to 10 as the strings "-1" when checked and "0" when
        ' not.
        If chkPredecessor.Checked = True Then
            foArray(8) = "-1"
        Else
            foArray(8) = "0"
        End If
        If chkMemo.Checked = True Then
            foArray(9) = "-1"
        Else
            foArray(9) = "0"
        End If
        If chkNotification.Checked = True Then
            foArray(10) = "-1"
        Else
            foArray(10) = "0"
        End If

        ' DialogResult is set before Close so a caller using ShowDialog receives OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Public Sub fp_DCAAPasswordOK()
        Dim sHexaDCAAPasswordDB As String

        ' The stored value is decrypted and then compared as plain text with what was typed.
        sHexaDCAAPasswordDB = GetRegistrySettings.gf_GetSettings("GENERAL", "DCAAPASSWORD", "String", "")
        sHexaDCAAPasswordDB = mdlGDatabase.DoDecrypt(sHexaDCAAPasswordDB)

        ' In verify mode, a match closes the dialog with OK. A mismatch clears the box and keeps
        ' the dialog open for another try.
        If fb_DCAAPasswordChange = False Then
            'verify existing password
            If sHexaDCAAPasswordDB = txtCurrentPwd.Text Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MessageBox.Show("Invalid password.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCurrentPwd.Text = ""
                txtCurrentPwd.Focus()
            End If
        Else
            ' In change mode, the boxes are disabled while the checks run. The checks go in order
            ' (current password, non-blank, matching), so only the first failing rule is reported.
            ' For example, a wrong current password plus mismatched new ones shows only "Current
            ' password is invalid."
            txtCurrentPwd.Enabled = False
            txtNewPwd.Enabled = False
            txtNewPwdVerify.Enabled = False
            If sHexaDCAAPasswordDB <> txtCurrentPwd.Text Then
                MessageBox.Show("Current password is invalid.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCurrentPwd.Text = ""
                txtCurrentPwd.Focus()
            ElseIf txtNewPwd.Text = "" Then
                MessageBox.Show("Password cannot be blank.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                txtNewPwd.Text = ""
                txtNewPwdVerify.Text = ""
                txtNewPwd.Focus()
            ElseIf txtNewPwd.Text <> txtNewPwdVerify.Text Then
                MessageBox.Show("Passwords do not match.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPwd.Text = ""
                txtNewPwdVerify.Text = ""
                txtNewPwd.Focus()
            Else
                'write the new password to the settings mode
                mdlGProc.ff_WriteSettings("GENERAL", "DCAAPASSWORD", IIf(txtNewPwd.Text = "", txtNewPwd.Text, mdlGDatabase.DoEncrypt(txtNewPwd.Text)))

                ' By this point the new password has been encrypted and written under
                ' GENERAL/DCAAPASSWORD, the same key read at the start of this method.
                MessageBox.Show("Password set.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                lblDCAAPassword.Enabled = True
                txtCurrentPwd.Enabled = True
                Close()
                Exit Sub
            End If

            ' Reached only after a failed check. The new-password boxes are re-enabled, and the
            ' current-password box follows lblDCAAPassword's enabled state.
            txtCurrentPwd.Enabled = lblDCAAPassword.Enabled
            txtNewPwd.Enabled = True
            txtNewPwdVerify.Enabled = True
        End If

    End Sub

    Public Sub fp_SaveCustomList()
        If utxtListName.Text.Trim = "" Then
            MessageBox.Show("Please enter List name", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim drow As DataRow
        ' The new list gets a fresh GUID key and a UTC timestamp. The row is added inside the Try
        ' so that a failed save can be rolled back.
        drow = dsCustomFields.Tables("CustomddList").NewRow()
        drow("ListID") = System.Guid.NewGuid
        drow("ListName") = utxtListName.Text
        drow("LastUpdated") = TimeZone.CurrentTimeZone.ToUniversalTime(Now)

        Try
            dsCustomFields.Tables("CustomddList").Rows.Add(drow)
            daCustomddList.Update(dsCustomFields.Tables("CustomddList"))
            ' The combo is rebound to the table so the new list appears in it.
            cmbddList.DataSource = dsCustomFields.Tables("CustomddList")

            Dim lsText As String
            ' The name is captured before fp_NewMode runs. gp_SearchCombo then uses it to select
            ' the new list by ListName.
            lsText = utxtListName.Text
            fp_NewMode(False)
            gp_SearchCombo(lsText, cmbddList, "ListName", True, False, False)

            ' The log record joins user ID, area, action and list name with "~" & Chr(246) & "~"
            ' between fields.
            WriteToEventLogFile(mdlSecurity.gs_UserID & "~" & Chr(246) & "~" & "Custom List" & "~" & Chr(246) & "~" & "New" & "~" & Chr(246) & "~" & utxtListName.Text)
        Catch ex As OleDbException
            ' Undoes the table's pending changes, which removes the unsaved new row so the DataSet
            ' matches the database.
            dsCustomFields.Tables("CustomddList").RejectChanges()
            ' The generic OleDb error -2147467259 (0x80004005) is treated as a duplicate name.
            ' Other OleDb errors show their own message.
            If ex.ErrorCode = -2147467259 Then
                MessageBox.Show("The list name already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                utxtListName.Focus()
            Else
                MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub fp_SendValueToMI()
        ' Pushes the payment entries into the default frmManInv instance, stamping the payment
        ' date in UTC.
        With frmManInv.DefInstance
            .fs_Pay_Memo = cmbMemo.Text
            .fs_PayCliNote = txtCliNotes.Text
            .fs_payethod = cmbMethod.Text
            .fs_PayRef = cmbRef.Text
            .fd_paydate = Date.UtcNow
            .mskPaidToday.Text = FormatCurrency(txtPayAmt.Text, BQGlobal.DecimalPlaces)
            ' The balance is the total minus this payment; for example, 500 minus 120 gives 380.
            ' CDbl raises an error if either text is not numeric.
            .lblBalDue.Text = CDbl(.lblTotal.Text) - CDbl(txtPayAmt.Text)
        End With
    End Sub

    Private Sub gridCustomListDetail_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridCustomListDetail.AfterCellUpdate
        ' Events are switched off while the value is rewritten, so setting e.Cell.Value does not
        ' raise AfterCellUpdate again. They are switched back on afterwards.
        gridCustomListDetail.EventManager.AllEventsEnabled = False
        ' Strips apostrophes from any value that reaches the cell without going through KeyPress,
        ' such as pasted text.
        e.Cell.Value = e.Cell.Value.ToString.Replace("'", "")
        gridCustomListDetail.EventManager.AllEventsEnabled = True
    End Sub

    Private Sub gridCustomListDetail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles gridCustomListDetail.KeyPress
        ' Swallows the apostrophe key so it is never typed into the grid.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Has no body, so deletions go ahead without confirmation logic here.
    ''' </summary>
    Private Sub gridCustomListDetail_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridCustomListDetail.BeforeRowsDeleted
    End Sub

    ''' <summary>
    ''' Deletions are written to the database immediately. If the save fails with an OleDb error,
    ''' the error is shown and the pending changes are undone.
    ''' </summary>
    Private Sub gridCustomListDetail_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridCustomListDetail.AfterRowsDeleted
        Try
            daCustomddListDetail.Update(dsCustomFields.Tables("CustomddListDetail"))
            ' This entry names the list shown in cmbddList rather than the deleted items.
            WriteToEventLogFile(mdlSecurity.gs_UserID & "~" & Chr(246) & "~" & "Custom List" & "~" & Chr(246) & "~" & "Modify" & "~" & Chr(246) & "~" & cmbddList.Text)
        Catch ex As OleDbException
            dsCustomFields.Tables("CustomddListDetail").RejectChanges()
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub gridCustomListDetail_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles gridCustomListDetail.AfterRowUpdate
        Try
            ' Each committed row edit or new row is written to the database at once. The log entry
            ' names the item by the description held in cell 2.
            daCustomddListDetail.Update(dsCustomFields.Tables("CustomddListDetail"))
            WriteToEventLogFile(mdlSecurity.gs_UserID & "~" & Chr(246) & "~" & "Custom List" & "~" & Chr(246) & "~" & "Modify" & "~" & Chr(246) & "~" & e.Row.Cells(2).Value.ToString.Trim())
        Catch ex As OleDbException
            dsCustomFields.Tables("CustomddListDetail").RejectChanges()
            If ex.ErrorCode = -2147467259 Then
                MessageBox.Show("The list item already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub gridCustomListDetail_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles gridCustomListDetail.BeforeRowUpdate
        ' Cell 2 holds the description, and a blank one cancels the commit.
        If e.Row.Cells(2).Value.ToString.Trim = "" Then
            MessageBox.Show("The Description is a required field.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If

        ' The duplicate search runs only when the text changed, ignoring case. For example,
        ' editing "Red" to "RED" skips it, while "Red" to "Blue" searches the selected list's
        ' in-memory rows for "Blue". Quotes are doubled to keep the filter expression valid.
        If e.Row.Cells(2).Value.ToString.ToLower <> e.Row.Cells(2).OriginalValue.ToString.ToLower Then
            If dsCustomFields.Tables("CustomddListDetail").Select("ListID='" & cmbddList.SelectedRow.Cells(0).Value.ToString & "' AND Description='" & e.Row.Cells(2).Value.ToString.Replace("'", "''") & "'").Length > 0 Then
                MessageBox.Show("The list item already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        End If

        ' A row added through the template has a null key. It gets a new GUID plus the selected
        ' list's ID in cell 1, so it belongs to the list the grid is filtered on.
        If e.Row.Cells(0).Value Is System.DBNull.Value Then
            e.Row.Cells(0).Value = System.Guid.NewGuid
            e.Row.Cells(1).Value = cmbddList.SelectedRow.Cells(0).Value
        End If

        ' Every commit stamps cell 3 with the current UTC time.
        e.Row.Cells(3).Value = TimeZone.CurrentTimeZone.ToUniversalTime(Now)
    End Sub

    Private Sub gridCustomList_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridCustomListDetail.InitializeLayout
        Dim ultraGridLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout = gridCustomListDetail.DisplayLayout
        e.Layout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem

        With ultraGridLayout.Bands(0)

            ' The key, list ID and timestamp columns are hidden, leaving Description as the
            ' editable column. Its width follows the grid width minus a margin, and entry is
            ' capped at 100 characters.
            .Columns("ListDetailID").Hidden = True
            .Columns("ListID").Hidden = True
            .Columns("LastUpdated").Hidden = True

            .Columns("Description").Header.Caption = "List items"
            .Columns("Description").Width = gridCustomListDetail.Width - 35
            .Columns("Description").MaxLength = 100

            ' New items are entered through an add-row template at the bottom of the grid.
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom
            gridCustomListDetail.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        End With


        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        ' Stored preferences are applied after the defaults above, so saved settings override
        ' them.
        GetRegistrySettings.gp_GetPreferences(Me.Name, gridCustomListDetail, gridCustomListDetail.DisplayLayout.Bands(0).Columns.Count, False, False)
    End Sub

    Private Sub ExpandableGroupBoxMemo_ExpandedStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandableGroupBoxMemo.ExpandedStateChanged
        Dim SetSize As Size

        ' Expanding grows the form by the group box height and caps MaximumSize at that new size.
        ' Collapsing returns the form to MinimumSize.
        If ExpandableGroupBoxMemo.Expanded = True Then
            SetSize.Width = Me.Width
            SetSize.Height = Me.Height + ExpandableGroupBoxMemo.Height
            Me.MaximumSize = SetSize
            Me.Size = SetSize
        Else
            'NOTE: This should be set to the minimum size or a collapsed controls are shown in expanded mode in the autocomplete textbox popup
            Me.Size = Me.MinimumSize
        End If
    End Sub

    Private Sub txtPayAmt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmt.GotFocus
        ' On focus, the currency-formatted text is turned back into a plain number for editing.
        ' Leave formats it as currency again with BQGlobal.DecimalPlaces places.
        txtPayAmt.Text = CDbl(txtPayAmt.Text)
    End Sub

    Private Sub txtPayAmt_KeyPress(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPayAmt.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        gp_DoNumKeyPress(txtPayAmt, KeyAscii)
        ' A KeyAscii of 0 after gp_DoNumKeyPress marks the key as rejected, so it is not entered.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtPayAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmt.Leave
        txtPayAmt.Text = FormatCurrency(txtPayAmt.Text, BQGlobal.DecimalPlaces)
    End Sub

    Private Sub frmGenDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each time the dialog is activated, focus returns to cmbMethod.
        cmbMethod.Focus()
    End Sub

    Private Sub cmbddList_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbddList.InitializeLayout
        Dim ultraGridLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout = cmbddList.DisplayLayout
        e.Layout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem

        With ultraGridLayout.Bands(0)

            ' The key and timestamp columns are hidden, and ListName is captioned, sized and
            ' capped at 100 characters. DisplayMember below makes the combo show names rather than
            ' IDs.
            .Columns("ListID").Hidden = True
            .Columns("LastUpdated").Hidden = True

            .Columns("ListName").Header.Caption = "List Name"
            .Columns("ListName").Width = gridCustomListDetail.Width - 100
            .Columns("ListName").MaxLength = 100

        End With


        cmbddList.DisplayMember = "ListName"

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        GetRegistrySettings.gp_GetPreferences(Me.Name, gridCustomListDetail, gridCustomListDetail.DisplayLayout.Bands(0).Columns.Count, False, False)
    End Sub

    Private Sub frmGenDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Position is stored under the form name plus DialogType, so each dialog mode remembers
        ' its own Top and Left.
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", (Me.Name + "\" + DialogType.ToString), "Top", Me.Top)
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", (Me.Name + "\" + DialogType.ToString), "Left", Me.Left)
    End Sub

    Private Sub cmbddList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbddList.KeyDown
        ' KeyDown on the list combo is passed to the shared gp_ddkeyup helper.
        gp_ddkeyup(e, cmbddList, True)
    End Sub

    Private Sub cmbddList_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbddList.RowSelected
        Try
            ' Selecting a list leaves new mode, then filters column 1 of the detail grid to the
            ' selected list's ID, so only its items show. Any exception here is caught and
            ' ignored, leaving the grid as it was.
            fp_NewMode(False)

            gridCustomListDetail.Rows.ColumnFilters.ClearAllFilters()
            If cmbddList.SelectedRow IsNot Nothing Then gridCustomListDetail.Rows.ColumnFilters(1).FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, cmbddList.SelectedRow.Cells(0).Value)
        Catch ex As Exception
        End Try
    End Sub

End Class
