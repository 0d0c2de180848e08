' Saves, deletes and searches chart-of-accounts records behind this form. ff_Save first checks the
' required fields and, in new mode, rejects a duplicate account number. It then commits pending
' binding edits and takes one of two paths: an added row goes through the data adapter, while a
' modified record is written with a hand-built UPDATE. Both paths save the opening balance for
' balance-sheet accounts, log the event, reload the grid and account-type combo, and reopen the
' account. fp_DeleteAccount removes selected rows that are not system accounts and have no
' sub-accounts, and fp_AccountSearch uses fp_FindRow to locate the toolbar search text;
' fb_IsNewMode is shared state that picks the duplicate check and is cleared after either save
' path.
Option Strict Off
Option Explicit On

Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the required-field and duplicate checks pass, even if the save that
    ''' follows raises and is caught. Returns False when a field is blank, when the number is a
    ''' duplicate, or when the user cancels the sub-account type change.
    ''' </summary>
    Private Function ff_Save() As Boolean
        Dim lb_ValidationSucceded As Boolean = False
        Dim ls_SQL As String = String.Empty
        Me.Text = "Chart of Accounts [Details]"
        ' The toolbar is reset before any validation, so even a rejected save leaves Save, Edit
        ' and Delete enabled according to the permission flags.
        TB.Tools("kSave").SharedProps.Enabled = fbAllowUpdate
        TB.Tools("kEdit").SharedProps.Enabled = fbAllowUpdate
        TB.Tools("kDelete").SharedProps.Enabled = fbAllowDelete
        TB.Tools("kBack").SharedProps.Enabled = True
        TB.Tools("kOpenRegister").SharedProps.Enabled = True
        TB.Tools("kReconcile").SharedProps.Enabled = True
        ' Uses Or rather than OrElse, so all three fields are trimmed and tested. Focus then goes
        ' to the first blank field in the order type, number, name.
        If txtAccountNo.Text.Trim() = "" Or txtAccountName.Text.Trim() = "" Or _
           cmbAccountType.Text.Trim() = "" Then
            MessageBox.Show("Account Type, Account Number and Account Name are required fields.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            If cmbAccountType.Text.Trim() = "" Then
                cmbAccountType.Focus()
            ElseIf txtAccountNo.Text.Trim() = "" Then
                txtAccountNo.Focus()
            ElseIf txtAccountName.Text.Trim() = "" Then
                txtAccountName.Focus()
            End If
        Else
            ' Single quotes are doubled so an account number containing a quote stays inside the
            ' string literal.
            ls_SQL = "SELECT COUNT(AccountID) FROM AccountList WHERE AccountID = '" & txtAccountNo.Text.Trim().Replace("'", "''") & "';"
            ' The duplicate is only rejected in new mode, because in edit mode a count of 1 is the
            ' record itself. And (not AndAlso) means the count query runs in both modes.
            If gf_ExecuteQueryScalar(ls_SQL, Nothing, False) = 1 And fb_IsNewMode Then
                MessageBox.Show("The Account No.' " & txtAccountNo.Text.Trim() & " ' is already being used.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtAccountNo.SelectAll()
                txtAccountNo.Focus()
            Else
                ' The focused control is committed first, so a value still being typed reaches the
                ' data source before HasChanges is tested. Each bound field below is committed
                ' only when its text is non-blank, so blank fields keep whatever the bound row
                ' already holds.
                If Not ActiveControl.DataBindings.Count = 0 Then
                    ActiveControl.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not cmbAccountType.Text.Trim() = "" Then
                    cmbAccountType.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not txtAccountNo.Text.Trim() = "" Then
                    txtAccountNo.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not txtAccountName.Text.Trim() = "" Then
                    txtAccountName.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not cmbSubAccount.Text.Trim() = "" Then
                    cmbSubAccount.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not txtOpeningBalance.Text.Trim() = "" Then
                    txtOpeningBalance.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not cmbBalanceDate.Text.Trim() = "" Then
                    cmbBalanceDate.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If
                If Not txtMemo.Text.Trim() = "" Then
                    txtMemo.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                End If

                ' Ending the current edit on the form's binding manager turns the row state into
                ' Added or Modified, which selects the branch below.
                curMgr.EndCurrentEdit()
                Dim larrRows() As DataRow
                Dim llngAccountID As Object
                Dim laccountTypeID As Object
                ' Added takes priority: if the dataset holds any added row, the Modified branch is
                ' skipped even when modified rows also exist.
                If dsAccList.HasChanges(DataRowState.Added) Then
                    Try
                        '********************
                        'Update OpenBalance and AccountLevel
                        '********************
                        larrRows = dsAccList.Tables("AccountList").Select("AccountID ='" & txtAccountNo.Text.Trim() & "'")
                        If dsAccList.HasChanges() And Not larrRows.Length = 0 Then
                            larrRows(0).BeginEdit()
                            ' A checked box stores -1 and an unchecked box stores 0, the same
                            ' convention the modify path writes.
                            If (chkIsActive.CheckState) = System.Windows.Forms.CheckState.Checked Then
                                larrRows(0).Item("IsInActive") = -1
                            Else
                                larrRows(0).Item("IsInActive") = 0
                            End If
                            larrRows(0).Item("LastUpdated") = DateTime.UtcNow
                            ' CDbl raises on text that is not a number, blank included. That sends
                            ' control to the Catch, which rejects every pending change in the
                            ' table.
                            larrRows(0).Item("OpenBalance") = CDbl(txtOpeningBalance.Text)
                            If Not cmbSubAccount.Text = "" Then
                                ' With a parent chosen, the level comes from gf_GetAccountLevel;
                                ' an account with no parent is stored at level 0.
                                larrRows(0).Item("AccountLevel") = gf_GetAccountLevel(txtAccountNo.Text.Trim(), cmbSubAccount.Value, 0)
                            Else
                                larrRows(0).Item("AccountLevel") = 0
                            End If
                            ' Appending "" turns a DBNull cell into an empty string before it is
                            ' stored.
                            larrRows(0).Item("ExcludeFromBalanceSheet") = cmbAccountType.SelectedRow.Cells("ExcludeFromBalanceSheet").Value & ""
                            larrRows(0).EndEdit()
                        End If

                        llngAccountID = txtAccountNo.Text.Trim()
                        ' Only rows in the Added state are handed to the adapter, so modified rows
                        ' in the same table are not written by this call.
                        daChartOfAcc.Update(dsAccList.Tables("AccountList").Select(Nothing, Nothing, DataViewRowState.Added))

                        '********************
                        'Save the opening balance
                        '********************
                        Dim lbIsBs As String = ""
                        ' The opening balance is saved only when gf_IsBalanceSheetAccount reports
                        ' the account as a balance-sheet account.
                        If gf_IsBalanceSheetAccount(lbIsBs, False, llngAccountID) Then
                            fp_SaveOpeningBalance(llngAccountID)
                        End If

                        '********************
                        'Log the event
                        '********************
                        WriteToEventLogFile(gs_UserID & "~" & Chr(246) + "~Chart of Accounts~" + Chr(246) + "~New~" + Chr(246) & "~" & txtAccountNo.Text.Trim())
                        ' The balance table is rebuilt before the grid is repopulated, so the grid
                        ' shows balances that include the new account. The account number is then
                        ' locked and fp_Edit reopens the saved account.
                        fp_SetControlsReadOnly(True)
                        fdt_BSAccountBalance = gf_AccountBalanceDataTable()
                        fp_PopulateGrid()
                        fp_FillAccountTypesCombo()
                        txtAccountNo.ReadOnly = True
                        fp_Edit(llngAccountID)
                        gp_ShowConfirmMessage(My.Resources.MsgDataUpdated, True, True)
                        TB.Tools("kTBNew").SharedProps.Enabled = fbAllowAddNew
                        ' Stamped with local time, while the LastUpdated column is written in UTC.
                        g_dtAccounts = Now
                        ' Type values 0, 1 and 2 all rebuild the register menu; both branches make
                        ' the same call.
                        If (cmbAccountType.Value = 2) OrElse (cmbAccountType.Value = 0) Then
                            frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
                        ElseIf cmbAccountType.Value = 1 Then
                            frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
                        End If
                    Catch ex As Exception
                        ' RejectChanges discards every pending change in AccountList, not only the
                        ' new row, so a failed insert leaves nothing pending.
                        dsAccList.Tables("AccountList").RejectChanges()
                        gp_ExceptionHandler(ex, False, False)
                    Finally
                        ' Runs on success, failure and early exit alike, so the form always leaves
                        ' new mode here.
                        fb_IsNewMode = False
                    End Try
                ElseIf dsAccList.HasChanges(DataRowState.Modified) Then
                    Try
                        ' Compares the pending type of the first modified row with the type shown
                        ' in the grid's active row, which still holds the saved value.
                        If dsAccList.Tables("AccountList").GetChanges(DataRowState.Modified).Rows(0)("AccountTypeID") <> gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Text.Trim() Then
                            ' A flag of "-1" marks an account used in transactions. Answering No
                            ' reverts the combo to the saved type and commits it, but the save
                            ' still continues.
                            If gridChartOfAccounts.ActiveRow.Cells("HasAPEntries").Value & "" = "-1" Then
                                If MessageBox.Show("This account has been used in at least one transaction. Changing the account type might invalidate the previous entries." & ControlChars.NewLine & ControlChars.NewLine & "Do you still want to change the account type?", My.Resources.ApplicationName, _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                                    cmbAccountType.Value = gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Text.Trim()
                                    cmbAccountType.DataBindings(0).BindingManagerBase.EndCurrentEdit()
                                End If
                            End If
                        End If
                        ' Sub-accounts are found among the rows already loaded in the dataset,
                        ' matching ParentAccountID against the active account.
                        If dsAccList.Tables("AccountList").Select("ParentAccountID = '" & gridChartOfAccounts.ActiveRow.Cells("AccountID").Text.Trim() & "'").Length > 0 Then
                            If dsAccList.Tables("AccountList").GetChanges(DataRowState.Modified).Rows(0)("AccountTypeID") <> gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Text.Trim() Then
                                If MessageBox.Show("By changing the account type of this record," & ControlChars.NewLine & "all the sub account types for this record will also be updated." & ControlChars.NewLine & "Are you sure you want to modify this record?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                                    ' Leaves without saving and returns False. The Finally still
                                    ' clears new mode, and pending dataset changes stay in place.
                                    Exit Function
                                End If
                                ' Direct children take the new type first. Then every row whose
                                ' parent is in the list from ff_GetAllChildNodes follows, and that
                                ' list is spliced into IN ( ) as is, so it must already be
                                ' comma-separated quoted values.
                                ls_SQL = "UPDATE AccountList SET AccountTypeID = " & CInt(cmbAccountType.Value) & ""
                                ls_SQL = ls_SQL & " WHERE ParentAccountID='" & txtAccountNo.Text.Trim().Replace("'", "''") & "';"
                                gf_ExecuteQuery(ls_SQL, Nothing)
                                Dim lstrSubAccounts As String = ff_GetAllChildNodes(txtAccountNo.Text.Trim())
                                ls_SQL = "UPDATE AccountList SET AccountTypeID = " & CInt(cmbAccountType.Value) & ""
                                ls_SQL = ls_SQL & " WHERE ParentAccountID IN (" & lstrSubAccounts & ");"
                                gf_ExecuteQuery(ls_SQL, Nothing)
                            End If
                        End If
                        ' Despite its name, this holds the account number; it is the WHERE key
                        ' below and the account reopened by fp_Edit.
                        laccountTypeID = txtAccountNo.Text.Trim()
                        ls_SQL = "UPDATE AccountList SET "
                        ' The new AccountID and the WHERE key both come from the same textbox, so
                        ' this statement never changes an account's number.
                        ls_SQL = ls_SQL & "  AccountID = '" & txtAccountNo.Text.Trim().Replace("'", "''") & "' "
                        ls_SQL = ls_SQL & ", AccountTypeID = " & CInt(cmbAccountType.Value) & ""
                        ls_SQL = ls_SQL & ", AccountName = '" & txtAccountName.Text.Trim().Replace("'", "''") & "'"
                        ' Appending "" turns a Nothing parent into an empty string, so a top-level
                        ' account stores '' rather than NULL.
                        ls_SQL = ls_SQL & ", ParentAccountID = '" & Replace(cmbSubAccount.Value & "", "'", "''") & "'"
                        ls_SQL = ls_SQL & ", AccountDesc = '" & gf_CleanString(txtMemo.Text.Trim()) & "' "
                        ls_SQL = ls_SQL & ", AccountLevel = " & gf_GetAccountLevel(txtAccountNo.Text.Trim(), cmbSubAccount.Value, 0) & " "
                        ' Val of an empty cell gives 0, so a type without the flag writes 0.
                        ls_SQL = ls_SQL & ", ExcludeFromBalanceSheet = " & Val(cmbAccountType.SelectedRow.Cells("ExcludeFromBalanceSheet").Value & "") & " "
                        ' A blank balance becomes "0" and is written back to the textbox, so the
                        ' form shows the value actually saved.
                        If txtOpeningBalance.Text = "" Then
                            txtOpeningBalance.Text = "0"
                        Else
                            txtOpeningBalance.Text = gf_CleanNumber(txtOpeningBalance.Text.Trim())
                        End If
                        ' Parsing and formatting with the invariant culture and "R" always emit a
                        ' period decimal separator; for example "1234.5" is written as 1234.5.
                        ' Float style rejects thousands separators, so unparsable text raises and
                        ' is reported by the Catch.
                        ls_SQL = ls_SQL & ", OpenBalance = " & Double.Parse(txtOpeningBalance.Text.Trim(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture).ToString("R", System.Globalization.CultureInfo.InvariantCulture) & ""
                        ' With no date chosen the OpenBalanceDate column is left out of the
                        ' statement and keeps its stored value.
                        If Not cmbBalanceDate.Value Is Nothing Then
                            ls_SQL = ls_SQL & ", OpenBalanceDate = '" & MakeUSDATE(cmbBalanceDate.Value, False) & "' "
                        End If
                        ' CheckState is 1 for Checked and 0 for Unchecked, so multiplying by -1
                        ' stores -1 or 0, and Indeterminate (2) would store -2.
                        ls_SQL = ls_SQL & ", IsInActive =" & CType(chkIsActive.CheckState, System.Int32) * -1 & ""

                        'Append the MyobLinkID
                        ls_SQL = ls_SQL & ", MYOBLinkID = " & IIf(gridChartOfAccounts.ActiveRow.Cells("MYOBLinkID").Value Is System.DBNull.Value, 0, gridChartOfAccounts.ActiveRow.Cells("MYOBLinkID").Value & "")

                        ' The SQL provider takes the date as a quoted string; any other provider
                        ' gets it wrapped in # delimiters.
                        If UCase(gs_DataProvider) = "SQL" Then
                            ls_SQL = ls_SQL & ", LastUpdated = '" & MakeUSDATE(DateTime.UtcNow(), True) & "' "
                        Else
                            ls_SQL = ls_SQL & ", LastUpdated = #" & MakeUSDATE(DateTime.UtcNow(), True) & "# "
                        End If

                        ls_SQL = ls_SQL & "WHERE AccountID= '" & CStr(laccountTypeID).Replace("'", "''") & "';"
                        gf_ExecuteQuery(ls_SQL, Nothing)
                        '********************
                        ' save opening balance 
                        '********************
                        Dim lbIsBs As String = ""
                        ' Requires the flag to be exactly "0"; a DBNull flag becomes "" and skips
                        ' the balance save, as does a non-balance-sheet account.
                        If ((gridChartOfAccounts.ActiveRow.Cells("HasAPEntries").Value & "") = "0") And gf_IsBalanceSheetAccount(lbIsBs, False, laccountTypeID) Then
                            fp_SaveOpeningBalance(laccountTypeID)
                        End If
                        If (cmbAccountType.Value = 2) OrElse (cmbAccountType.Value = 0) Then
                            ' CInt(True) is -1 and CInt(False) is 0, matching the stored
                            ' convention. The register menu is rebuilt only when the active state
                            ' actually changed.
                            If gridChartOfAccounts.ActiveRow.Cells("IsInActive").Value <> CInt(chkIsActive.Checked) Then
                                frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
                            End If
                        ElseIf cmbAccountType.Value = 1 Then
                            If gridChartOfAccounts.ActiveRow.Cells("IsInActive").Value <> CInt(chkIsActive.Checked) Then
                                frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
                            End If
                        End If
                        fdt_BSAccountBalance = gf_AccountBalanceDataTable()
                        fp_PopulateGrid()
                        fp_FillAccountTypesCombo()
                        WriteToEventLogFile(gs_UserID & "~" & Chr(246) + "~Chart of Accounts~" + Chr(246) + "~Modify~" + Chr(246) & "~" & txtAccountNo.Text.Trim())
                        fp_Edit(laccountTypeID)
                        gp_ShowConfirmMessage(My.Resources.MsgDataUpdated, True, True)
                        TB.Tools("kTBNew").SharedProps.Enabled = fbAllowAddNew
                    Catch ex As Exception
                        ' Unlike the add path, no RejectChanges happens here, so failed
                        ' modifications stay pending in the dataset.
                        gp_ExceptionHandler(ex, True, False)
                    Finally
                        fb_IsNewMode = False
                    End Try
                End If
                ' Set after either branch, including one whose exception was caught, so the caller
                ' sees success.
                lb_ValidationSucceded = True
                If gridChartOfAccounts.Rows.Count > 0 Then
                    ' Clearing the active row after the reload leaves no row selected in the grid.
                    gridChartOfAccounts.ActiveRow = Nothing
                End If
            End If
        End If
        Return lb_ValidationSucceded
    End Function
    ''' <summary>
    ''' Deletes each selected account that passes the checks below, then refreshes the grid once if
    ''' anything was removed.
    ''' </summary>
    Private Sub fp_DeleteAccount()
        Dim lsSQLStmt As String = String.Empty
        Dim llngAccountID As String = String.Empty
        Dim lbFoundSubAccount As Boolean
        Dim lbDeletedRecord As Boolean
        Dim lnIndex As Integer
        If Not gridChartOfAccounts.ActiveRow Is Nothing Then
            ' With an active row but no selection, the active row is selected so the delete acts
            ' on it; with no active row the sub exits silently.
            If gridChartOfAccounts.Selected.Rows.Count <= 0 Then
                gridChartOfAccounts.ActiveRow.Selected = True
            End If
        Else
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you want to delete the selected account(s)?", "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            For lnIndex = 0 To gridChartOfAccounts.Selected.Rows.Count - 1
                llngAccountID = gridChartOfAccounts.Selected.Rows(lnIndex).Cells("AccountID").Text & ""
                ' A system account is reported and skipped, and the loop moves on to the next
                ' selected row.
                If gridChartOfAccounts.Selected.Rows(lnIndex).Cells("IsSystemType").Value & "" = "-1" Then
                    MessageBox.Show("Account ID '" & gridChartOfAccounts.Selected.Rows(lnIndex).Cells("AccountID").Text & "' cannot be deleted as it is a System Account." & ControlChars.NewLine & ControlChars.NewLine & "Please make this account Inactive instead.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf ff_HasEntry(llngAccountID) Then
                    ' An account with entries stops the whole loop, so later selected rows are
                    ' neither checked nor deleted.
                    Exit For
                ElseIf llngAccountID <> "" Then
                    lsSQLStmt = "SELECT COUNT(ParentAccountID) FROM AccountList WHERE ParentAccountID = '" & llngAccountID.Trim().Replace("'", "''") & "';"
                    ' Any child row blocks the delete and sets a flag that is reported once after
                    ' the loop.
                    If gf_ExecuteQueryScalar(lsSQLStmt, Nothing, False) <> "0" Then
                        lbFoundSubAccount = True
                    Else
                        lsSQLStmt = "DELETE FROM AccountList WHERE (AccountID='" & _
                                     llngAccountID.Replace("'", "''") & _
                                     "' );"
                        gf_ExecuteQuery(lsSQLStmt, Nothing)
                        lbDeletedRecord = True
                        ' Only type value 2 rebuilds the register menu here, unlike the save
                        ' paths, which rebuild it for 0, 1 and 2.
                        If gridChartOfAccounts.Selected.Rows(lnIndex).Cells("AccountTypeID").Value = 2 Then
                            frmMain.DefInstance.fp_AddAccountRegisterMenuItems()
                        End If
                        '********************
                        'Log the event
                        '********************
                        WriteToEventLogFile(gs_UserID & "~" & Chr(246) + "~Chart of Accounts~" + Chr(246) + "~Delete~" + Chr(246) & "~" & txtAccountNo.Text.Trim())

                    End If
                End If
            Next lnIndex
        End If
        If lbFoundSubAccount Then
            MessageBox.Show("Some of the account(s) were not deleted because they had sub-accounts." & ControlChars.NewLine & "Delete the sub account(s) first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        End If
        ' The refresh is skipped when nothing was deleted, so a fully blocked delete leaves the
        ' grid as it was.
        If lbDeletedRecord Then
            fdt_BSAccountBalance = gf_AccountBalanceDataTable()
            fp_PopulateGrid()
            fp_FillAccountTypesCombo()
        End If

    End Sub
    ''' <summary>
    ''' Searches the grid for the toolbar text. When no match is found, it restores the previously
    ''' active row and writes that row's account ID back into the search box.
    ''' </summary>
    Private Sub fp_AccountSearch()
        Dim lRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim lbAllowSearch As Boolean = False
        ' An empty search box does nothing.
        If CType(TB.Tools("kSearch"), Infragistics.Win.UltraWinToolbars.TextBoxTool).Text = "" Then
            Exit Sub
        End If
        Try
            lRow = gridChartOfAccounts.ActiveRow
            ' The search needs an active row as its restore point; without one it returns at once.
            If lRow Is Nothing Then
                Exit Sub
            End If
            lRow.Selected = True
            ' fp_FindRow moves the grid to the match when one exists; a False result means the
            ' text was not found in the visible rows.
            lbAllowSearch = fp_FindRow()
            If lbAllowSearch = False Then
                MessageBox.Show("That Account doesn't appear listed in the currently viewable list", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                gridChartOfAccounts.ActiveRow = lRow
                gridChartOfAccounts.ActiveRow.Selected = True
                If lRow Is Nothing = False Then
                    gridChartOfAccounts.ActiveRow = lRow
                    CType(TB.Tools("kSearch"), Infragistics.Win.UltraWinToolbars.TextBoxTool).Text = lRow.Cells("AccountID").Text & ""
                End If
                gridChartOfAccounts.ActiveRow.Selected = True
            End If
            Exit Sub

        Catch ex As Exception
            ' Any error is shown with its stack trace in the message box rather than going through
            ' gp_ExceptionHandler.
            MessageBox.Show(ex.Message & ControlChars.NewLine & "(" & ex.StackTrace & ")" & ControlChars.NewLine, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
    ''' <summary>
    ''' Returns False for an empty grid (via Exit Function) or on error. Otherwise it returns
    ''' SearchInGrid's result for the trimmed search text, matched against the AccountID and
    ''' AccountName columns.
    ''' </summary>
    Public Function fp_FindRow() As Boolean
        Dim lo_CustomGrid As clsCustomizeGridControl
        Try
            If gridChartOfAccounts.Rows.Count < 1 Then Exit Function
            lo_CustomGrid = New clsCustomizeGridControl
            Return lo_CustomGrid.SearchInGrid(gridChartOfAccounts, CType(TB.Tools("kSearch"), Infragistics.Win.UltraWinToolbars.TextBoxTool).Text.Trim(), False, New String() {"AccountID", "AccountName"})
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function
End Class
