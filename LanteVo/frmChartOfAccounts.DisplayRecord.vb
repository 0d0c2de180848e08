' Fills the account detail controls either from the grid's active row or, when a different account
' is asked for or no row is active, from an AccountList query. fp_CreateNewAccount instead clears
' the controls, adds a new binding-manager record and clears the grid's active row.
' SelectAccountIDGridRow maps an account ID back to its grid row. After loading, fp_DisplayRecord
' refreshes control enabling from the account type and clears fb_DirtyBit, so values it writes are
' not counted as user edits.
Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

    Private Function SelectAccountIDGridRow(ByVal pAccountID As String) As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim lGridRow1 As Infragistics.Win.UltraWinGrid.UltraGridRow

        ' An empty ID returns Nothing before the grid is touched, so the scan below only ever runs
        ' for a real ID.
        If pAccountID = "" Then
            Return Nothing
        End If

        Select Case pAccountID
            Case Else
                ' When the last selected row has this AccountID it is returned. Otherwise the rows
                ' are scanned by AccountID, and Nothing comes back if no row matches.
                If gridChartOfAccounts.Selected.Rows.Count > 0 AndAlso gridChartOfAccounts.Selected.Rows(gridChartOfAccounts.Selected.Rows.Count - 1).Cells("AccountID").Value.ToString = pAccountID Then
                    Return gridChartOfAccounts.Selected.Rows(gridChartOfAccounts.Selected.Rows.Count - 1)
                ElseIf pAccountID <> "" Then
                    For Each lGridRow1 In gridChartOfAccounts.Rows
                        If lGridRow1.Cells("AccountID").Value.ToString = pAccountID Then
                            Return lGridRow1
                        End If
                    Next
                End If
        End Select
    End Function

    ''' <summary>
    ''' With active row "1000", a pAccountID of "1000" or "" fills from the grid row, while "2000"
    ''' makes lb_ValueChanged True and loads from the database instead.
    ''' </summary>
    Public Sub fp_DisplayRecord(ByVal pAccountID As String)
        Dim lb_ValueChanged As Boolean
        Dim ldt_AccountList As DataTable
        Dim ls_SQLString As String

        Try
            lb_ValueChanged = False
            If gridChartOfAccounts.ActiveRow IsNot Nothing Then
                If pAccountID <> "" And _
                    pAccountID <> gridChartOfAccounts.ActiveRow.Cells("AccountID").Text.Trim Then
                    lb_ValueChanged = True
                Else
                    cmbAccountType.Value = gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value.ToString.Trim
                    ' When the combo rejects the raw ID and stays empty, the row found by
                    ' GetAccountTypeRow supplies the value.
                    If String.IsNullOrEmpty(cmbAccountType.Value) Then
                        cmbAccountType.SelectedRow = GetAccountTypeRow(gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value.ToString.Trim)
                        cmbAccountType.Value = cmbAccountType.SelectedRow.Cells("AccountTypeID").Value
                    End If
                    txtAccountNo.Text = gridChartOfAccounts.ActiveRow.Cells("AccountID").Text.Trim
                    txtAccountName.Text = gridChartOfAccounts.ActiveRow.Cells("AccountName").Text.Trim
                    ' Multiplying by -1 turns a stored -1 into 1 (Checked) and leaves 0 as 0
                    ' (Unchecked).
                    chkIsActive.CheckState = gridChartOfAccounts.ActiveRow.Cells("IsInActive").Value * -1
                    cmbSubAccount.Value = gridChartOfAccounts.ActiveRow.Cells("ParentAccountID").Value
                    txtOpeningBalance.Text = gridChartOfAccounts.ActiveRow.Cells("OpenBalance").Value.ToString.Trim
                    cmbBalanceDate.Value = gridChartOfAccounts.ActiveRow.Cells("OpenBalanceDate").Text
                    txtMemo.Text = gridChartOfAccounts.ActiveRow.Cells("AccountDesc").Text.Trim
                End If
            Else
                ' With no active row the database path is taken, but only a non-empty pAccountID
                ' loads anything; otherwise the controls keep their current values.
                lb_ValueChanged = True
            End If

            If lb_ValueChanged = True Then
                If pAccountID <> "" Then
                    ls_SQLString = "SELECT AccountList.AccountID, AccountList.AccountTypeID, AccountList.AccountName, "
                    ls_SQLString = ls_SQLString & "AccountList.ParentAccountID, AccountList.AccountDesc, AccountList.OpenBalance, "
                    ls_SQLString = ls_SQLString & "AccountList.OpenBalanceDate, AccountList.IsInActive FROM AccountList "
                    ' Single quotes are doubled, so an ID such as AB'C stays inside the string
                    ' literal.
                    ls_SQLString = ls_SQLString & "WHERE AccountID = '" & pAccountID.Replace("'", "''") & "';"
                    ldt_AccountList = gf_GetDataTable(ls_SQLString, cnGlobal)

                    If ldt_AccountList IsNot Nothing Then
                        ' Only the first returned row is read; appending "" turns a DBNull field
                        ' into an empty string.
                        cmbAccountType.Value = ldt_AccountList.Rows(0).Item("AccountTypeID") & ""
                        If String.IsNullOrEmpty(cmbAccountType.Value) Then
                            cmbAccountType.SelectedRow = GetAccountTypeRow(ldt_AccountList.Rows(0).Item("AccountTypeID") & "")
                            cmbAccountType.Value = cmbAccountType.SelectedRow.Cells("AccountTypeID").Value
                        End If
                        txtAccountNo.Text = ldt_AccountList.Rows(0).Item("AccountID") & ""
                        txtAccountName.Text = ldt_AccountList.Rows(0).Item("AccountName") & ""
                        ' Only exactly -1 counts as checked, matching the sign flip used for grid
                        ' values.
                        If ldt_AccountList.Rows(0).Item("IsInActive") = -1 Then
                            chkIsActive.CheckState = CheckState.Checked
                        Else
                            chkIsActive.CheckState = CheckState.Unchecked
                        End If
                        cmbSubAccount.Value = ldt_AccountList.Rows(0).Item("ParentAccountID") & ""
                        txtOpeningBalance.Text = ldt_AccountList.Rows(0).Item("OpenBalance")
                        cmbBalanceDate.Value = ldt_AccountList.Rows(0).Item("OpenBalanceDate")
                        txtMemo.Text = ldt_AccountList.Rows(0).Item("AccountDesc") & ""
                    End If
                End If
            End If
            ' This runs on every path, even when nothing was loaded, using whatever account type
            ' the combo now holds.
            fp_EnableDisableControl(cmbAccountType.Value)
            fb_DirtyBit = False

        Catch ex As Exception
            ' Errors are passed to gp_ExceptionHandler rather than rethrown, so callers continue
            ' after a failed load.
            gp_ExceptionHandler(ex, False, False)
        Finally
        End Try

    End Sub

    Private Sub fp_CreateNewAccount()

        fp_NewTabToolsSetUp(True)
        ' Save first follows fbAllowUpdate and is then forced on by fbAllowAddNew, so either
        ' permission enables it in new mode.
        TB.Tools("kSave").SharedProps.Enabled = fbAllowUpdate
        TB.Tools("kBack").SharedProps.Enabled = True
        TB.Tools("kOpenRegister").SharedProps.Enabled = False
        TB.Tools("kReconcile").SharedProps.Enabled = False

        If fbAllowAddNew = True Then
            TB.Tools("kSave").SharedProps.Enabled = True
        End If

        txtAccountName.Text = String.Empty
        txtAccountNo.Text = String.Empty

        ' The account number becomes editable so a new ID can be typed.
        txtAccountNo.ReadOnly = False

        TabChartOfAccounts.Tabs(1).Selected = True

        Me.Text = "Chart of Accounts [New]"
        fb_IsNewMode = True

        ' Pending edits on the current record are discarded before AddNew, so they are not carried
        ' into the new one.
        curMgr.CancelCurrentEdit()
        curMgr.AddNew()

        cmbBalanceDate.Value = Now.Date()
        cmbAccountType.PerformAction(Infragistics.Win.UltraWinGrid.UltraComboAction.CloseDropdown)

        ' The first account-type row becomes the default after the dropdown is closed.
        cmbAccountType.SelectedRow = cmbAccountType.Rows(0)


        fp_SetControlsReadOnly(False)

        ' Clearing ActiveRow detaches the grid from the previous account, so a later
        ' fp_DisplayRecord call must read from the database.
        If gridChartOfAccounts.Rows.Count > 0 Then
            gridChartOfAccounts.ActiveRow = Nothing
        End If

    End Sub

End Class
