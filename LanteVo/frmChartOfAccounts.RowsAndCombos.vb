' Fills and reacts to the chart-of-accounts grid and the new-account controls of the form. As each
' grid row is initialized, it gets a balance from fp_GetAccountBalance when
' gf_IsBalanceSheetAccount accepts the account, and is flagged as having entries when that balance
' is nonzero or APTransactionDetails references the account. Closing the account-type drop-down
' rebuilds the sub-account list as a filtered DataView over dsAccList, keeping the current
' selection where it can. Switching tabs swaps the toolbar tools. fpAskForSave runs ff_TBSave when
' the user agrees, and clears fb_DirtyBit only when the user neither cancels nor has a failed
' save.
Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

#Region "General Tab - Events"
    Private Sub gridChartOfAccounts_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridChartOfAccounts.InitializeRow
        Try
            ' When the grid has an active row, rows with an empty AccountID are skipped. When
            ' there is no active row, an empty ID is still processed.
            If Not gridChartOfAccounts.ActiveRow Is Nothing Then
                If e.Row.Cells("AccountID").Value & "" = "" Then
                    Exit Sub
                End If
            End If

            Dim lsBalacneSheetAccountID As String
            lsBalacneSheetAccountID = ""
            ' Only accounts accepted by gf_IsBalanceSheetAccount get a real balance. Every branch
            ' under it assigns Balance the same way, from fp_GetAccountBalance, and mirrors it
            ' into ShowBalance. The branches differ only in the AccountTypeID and AccountID tests
            ' that reach them.
            If gf_IsBalanceSheetAccount(lsBalacneSheetAccountID, False, e.Row.Cells("AccountID").Value & "") = True Then
                If (e.Row.Cells("AccountTypeID").Value & "") <> "0" AndAlso (e.Row.Cells("AccountTypeID").Value & "") <> "1" Then
                    If ((e.Row.Cells("AccountID").Value & "") <> cUnDepositedFundAccount) AndAlso ((e.Row.Cells("AccountID").Value & "") <> cDefaultRetainerLiabilityAccount) AndAlso ((e.Row.Cells("AccountID").Value & "") <> "12010") AndAlso ((e.Row.Cells("AccountID").Value & "") <> cMainServiceTax AndAlso (e.Row.Cells("AccountID").Value & "") <> cMainExpenseTax AndAlso (e.Row.Cells("AccountID").Value & "") <> cServiceTax AndAlso (e.Row.Cells("AccountID").Value & "") <> cExpenseTax) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = cDefaultRetainerLiabilityAccount) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = "12010") Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = cMainServiceTax) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = cMainExpenseTax) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = cServiceTax) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    ElseIf ((e.Row.Cells("AccountID").Value & "") = cExpenseTax) Then
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    Else
                        e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                        e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                    End If
                ElseIf (e.Row.Cells("AccountTypeID").Value & "") = "1" Then
                    e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                    e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                Else
                    e.Row.Cells("Balance").Value = fp_GetAccountBalance(e.Row.Cells("AccountID").Value)
                    e.Row.Cells("ShowBalance").Value = e.Row.Cells("Balance").Value
                End If

            Else
                ' Other accounts count as a zero balance for the entry check below, while
                ' ShowBalance is set to DBNull rather than 0.
                e.Row.Cells("Balance").Value = 0
                e.Row.Cells("ShowBalance").Value = DBNull.Value
            End If

            ' A zero balance alone does not show that the account is unused, so the AP details are
            ' counted. Any nonzero balance sets the flag directly. The flag uses -1 for true and 0
            ' for false. Quotes in the ID are doubled, so A'1 is queried as 'A''1'.
            If (e.Row.Cells("Balance").Value = 0) Then
                Dim lsSql As String
                lsSql = "SELECT COUNT(*) FROM APTransactionDetails WHERE CreditAccountID='" & Replace(e.Row.Cells("AccountID").Value & "", "'", "''") & "' OR DebitAccountID='" & Replace(e.Row.Cells("AccountID").Value & "", "'", "''") & "';"
                ' The scalar is compared as text, so any count other than "0" marks the account.
                If gf_ExecuteQueryScalar(lsSql, Nothing, False) <> "0" Then
                    e.Row.Cells("HasAPEntries").Value = -1
                Else
                    e.Row.Cells("HasAPEntries").Value = 0
                End If
            Else
                e.Row.Cells("HasAPEntries").Value = -1
            End If
        Catch ex As Exception
            ' On any error the message is shown, and the row keeps whatever cells were already
            ' set.
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub gridChartOfAccounts_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridChartOfAccounts.KeyDown
        ' Delete is ignored unless fbAllowDelete is set.
        If e.KeyCode = Keys.Delete And fbAllowDelete = True Then
            fp_DeleteAccount()
        End If
    End Sub

#End Region

#Region "New Account - Events"
    ''' <summary>
    ''' Rebuilds the sub-account choices for the chosen type, then puts the previous choice back.
    ''' </summary>
    Private Sub cmbAccountType_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccountType.AfterCloseUp

        Dim lsCurrentSubAccount As String
        Dim lsCurrentType As String
        Dim lsSubAccounts As String
        Dim lswhereclause As String

        ' A blank type leaves the sub-account list untouched.
        If cmbAccountType.Text.Trim = "" Then Exit Sub

        Dim leFilteredView As New DataView(dsAccList.Tables("SubAccount"))
        ' In new mode the exclusion list is the literal '', so NOT IN ('') removes only empty IDs.
        ' In edit mode the list comes from ff_GetAllChildNodes for the account number. An empty
        ' result clears the combo instead of filtering.
        If fb_IsNewMode = True Then
            lsSubAccounts = "''"
        Else
            lsSubAccounts = ff_GetAllChildNodes(txtAccountNo.Text.Trim)
        End If

        If lsSubAccounts = "" Then
            cmbSubAccount.DataSource = Nothing
        Else
            ' The selection is saved before the data source is replaced and restored afterwards.
            lsCurrentSubAccount = cmbSubAccount.Value
            lsCurrentType = cmbAccountType.ActiveRow.Cells("AccountTypeName").Value

            ' The filter drops the account itself, the listed IDs and any account whose type name
            ' differs from the chosen type. Single quotes in the account number and type name are doubled.
            lswhereclause = "(AccountID <> '" & Replace(txtAccountNo.Text.Trim, "'", "''") & "'"


            ' lsSubAccounts goes into the filter unchanged, so it must already be a quoted,
            ' comma-separated list. With account 1000 and type Bank in new mode, the filter reads
            ' (AccountID <> '1000' AND AccountID NOT IN ('') AND AccountTypeName ='Bank').
            lswhereclause = lswhereclause & " AND   AccountID NOT IN " & "(" & lsSubAccounts & ")"

            lswhereclause = lswhereclause & " AND AccountTypeName ='" & Replace(lsCurrentType, "'", "''") & "')"


            leFilteredView.RowFilter = lswhereclause
            leFilteredView.Sort = "AccountTypeName"

            ' CurrentRows leaves out rows marked deleted in dsAccList.
            leFilteredView.RowStateFilter = DataViewRowState.CurrentRows
            cmbSubAccount.DataSource = leFilteredView

            cmbSubAccount.Value = lsCurrentSubAccount
        End If
    End Sub
    Private Sub cmbAccountType_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbAccountType.KeyDown
        gp_ddkeyup(e, sender, True)
    End Sub
    ''' <summary>
    ''' Shows only the type name, with no header, sized to the combo width less 20.
    ''' </summary>
    Private Sub cmbAccountType_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbAccountType.InitializeLayout
        With e.Layout.Bands(0)
            .Columns("AccountTypeID").Hidden = True
            .Columns("AccountTypeName").Width = cmbAccountType.Width - 20
            .ColHeadersVisible = False
            .Columns("LastUpdated").Hidden = True
            .Columns("ExcludeFromBalanceSheet").Hidden = True
        End With
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub
    Private Sub cmbSubAccount_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbSubAccount.InitializeLayout
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        ' Puts the columns in the order ID, Name, Type, and hides the parent ID.
        With e.Layout.Bands(0)
            .Columns("AccountID").Width = 100
            .Columns("AccountID").Header.VisiblePosition = 1
            .Columns("AccountID").Header.Caption = "  Account ID"
            .Columns("AccountID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("AccountID").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

            .Columns("AccountName").Header.VisiblePosition = 2
            .Columns("AccountName").Header.Caption = "Name"
            .Columns("AccountName").Width = 150
            .Columns("AccountName").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("AccountName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

            .Columns("AccountTypeName").Header.VisiblePosition = 3
            .Columns("AccountTypeName").Header.Caption = "Type"
            .Columns("AccountTypeName").Width = 150
            .Columns("AccountTypeName").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("AccountTypeName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("ParentAccountID").Hidden = True
        End With
    End Sub

#End Region

#Region "Toolbar New Event"
    ''' <summary>
    ''' The General tab shows Delete, GridFit and Refresh and hides Save, Cancel and Back. The New
    ''' Account tab does the reverse. Any other tab key leaves the toolbar as it was.
    ''' </summary>
    Private Sub TabChartOfAccounts_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles TabChartOfAccounts.SelectedTabChanged
        Select Case TabChartOfAccounts.SelectedTab.Key
            Case "kGeneral"
                TB.Tools.Item("kDelete").SharedProps.Visible = True
                TB.Tools.Item("kSave").SharedProps.Visible = False
                TB.Tools.Item("kCancel").SharedProps.Visible = False
                TB.Tools.Item("kBack").SharedProps.Visible = False
                TB.Tools.Item("kGridFit").SharedProps.Visible = True
                TB.Tools.Item("kRefresh").SharedProps.Visible = True
            Case "kNewAccount"
                TB.Tools.Item("kDelete").SharedProps.Visible = False
                TB.Tools.Item("kSave").SharedProps.Visible = True
                TB.Tools.Item("kCancel").SharedProps.Visible = True
                TB.Tools.Item("kBack").SharedProps.Visible = True
                TB.Tools.Item("kGridFit").SharedProps.Visible = False
                TB.Tools.Item("kRefresh").SharedProps.Visible = False
        End Select
    End Sub

    Private Function ff_TBSave() As Boolean
        ' A blank opening balance is stored as 0, so the CDbl calls below get a number.
        If txtOpeningBalance.Text = "" Then
            txtOpeningBalance.Text = 0
        End If

        ' A nonzero opening balance needs a valid date. A zero balance may be saved with no date.
        If CDbl(txtOpeningBalance.Text) <> 0 AndAlso IsDate(cmbBalanceDate.Value) = False Then
            MessageBox.Show("Please select date before creating an account with opening balance.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbBalanceDate.Focus()
            Return False
        End If
        ' Only the upper bound is checked. For example, 100000000000000 is rejected, while
        ' negative amounts pass this test.
        If CDbl(txtOpeningBalance.Text) > 99999999999999.98 Then
            MessageBox.Show("Opening balance amount is too large.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Save stays disabled while ff_Save runs and is re-enabled afterwards, whatever ff_Save
        ' returned. The result of ff_Save becomes the return value.
        TB.Tools.Item("kSave").SharedProps.Enabled = False
        ff_TBSave = ff_Save()
        fs_PreviousAccountID = ""
        ' Calls the opening-balance Leave handler with Nothing arguments to rerun its processing
        ' after the save.
        txtOpeningBalance_Leave(Nothing, Nothing)
        TB.Tools.Item("kSave").SharedProps.Enabled = True
    End Function

    ''' <summary>
    ''' Returns False only when the user cancels or the chosen save fails. In those cases
    ''' fb_DirtyBit stays set.
    ''' </summary>
    Public Function fpAskForSave() As Boolean

        Dim lnResult As Object
        fpAskForSave = True
        If fb_DirtyBit = True Then
            ' When Save is disabled, no prompt is shown and the dirty flag is still cleared at the
            ' end.
            If TB.Tools.Item("kSave").SharedProps.Enabled = True Then
                lnResult = BQMessageBox2013.BQMessageShow.Show("Do you want to save the changes?", My.Resources.ApplicationName, BQMessageBox2013.BQMessageShow.BQButtonType.YesNoCancel, BQMessageBox2013.BQMessageShow.BQIconType.Question, BQMessageBox2013.BQMessageShow.BQDefaultSelectedButton.Button1, "Ok", "No", "Cancel", "No to all", "Yes to all")
                ' Any result other than Yes or Cancel drops the changes without saving.
                If lnResult = BQMessageBox2013.BQMessageShow.BQDialogResult.Yes Then
                    If ff_TBSave() = False Then
                        fpAskForSave = False
                        Exit Function
                    End If
                ElseIf lnResult = BQMessageBox2013.BQMessageShow.BQDialogResult.Cancel Then
                    fpAskForSave = False
                    Exit Function
                End If
            End If
        End If
        fb_DirtyBit = False
    End Function
#End Region

End Class
