' Routes each toolbar click on the chart-of-accounts form to its action: search, save, cancel,
' back, edit, new, delete, print, grid sizing, refresh, merge, ID change, register and
' reconciliation. It also handles edits in the detail controls. The change handlers set
' fb_DirtyBit, and it is cleared after a successful save or a discarded save prompt. fb_IsNewMode
' and bOpenBalanceDone decide whether the opening-balance group is shown. Save prompts run before
' any mode or tool state is reset, so a refused prompt leaves the form unchanged. Opening-balance
' entry goes through fp_OpenBalance, which either opens a journal or switches to the
' opening-balance tab, depending on the account type ID and HasAPEntries.
#Region "Imports"
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.VisualBasic.ControlChars
Imports BQMessageBox2013.BQMessageShow
#End Region

Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

#Region "Public/private Variables "

#End Region

    ''' <summary>
    ''' Dispatches on the clicked tool's key string; a key not listed here does nothing.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick

        Select Case e.Tool.Key
            Case "kGo", "kSearch"
                ' Go and Search both rerun the search-box validation, so either click acts like
                ' leaving the ID search box.
                Call txtIDSearch_Validating()
            Case "kSave"
                ' A disabled Save tool does nothing even if a click arrives, and the dirty flag is
                ' cleared only when ff_TBSave returns True.
                If TB.Tools("kSave").SharedProps.Enabled AndAlso ff_TBSave() Then
                    fb_DirtyBit = False
                    ' Re-activates the saved account by finding its grid row from the account
                    ' number text, so the list stays on the record just saved.
                    If gridChartOfAccounts.Rows.Count > 1 Then
                        gridChartOfAccounts.ActiveRow = SelectAccountIDGridRow(txtAccountNo.Text.Trim)
                    End If
                End If
            Case "kCancel"

                ' New mode is cleared after the save prompt, so it stays set when the prompt
                ' stops the cancel.
                If Not fpAskForSave() Then Exit Sub
                fb_IsNewMode = False

                ' Edit is re-enabled only when a row is selected, because the Edit action refuses
                ' to run without an active row.
                If Me.gridChartOfAccounts.Selected.Rows.Count > 0 Then
                    TB.Tools("kEdit").SharedProps.Enabled = fbAllowUpdate
                End If
                TB.Tools("kTBNew").SharedProps.Enabled = fbAllowAddNew
                TB.Tools("kSave").SharedProps.Enabled = fbAllowUpdate

                TB.Tools("kDelete").SharedProps.Enabled = fbAllowDelete
                TB.Tools("kBack").SharedProps.Enabled = True
                TB.Tools("kOpenRegister").SharedProps.Enabled = True

                ' Drops the pending edit held by curMgr before the form returns to the list tab.
                curMgr.CancelCurrentEdit()

                Me.TabChartOfAccounts.Tabs(0).Selected = True
                Me.Text = "Chart of Accounts"
                ' The flag is cleared after CancelCurrentEdit because reverting the bound controls
                ' can raise the TextChanged handlers below, and those set the flag again.
                Me.fb_DirtyBit = False

                If gridChartOfAccounts.Selected.Rows.Count > 0 Then
                    ' Activates the last selected row by its index, so the active row matches the
                    ' selection after the cancel.
                    Me.gridChartOfAccounts.Rows(gridChartOfAccounts.Selected.Rows(Me.gridChartOfAccounts.Selected.Rows.Count - 1).Index).Activate()
                End If
                Me.fp_NewTabToolsSetUp(False)

            Case "kBack"
                If Not fpAskForSave() Then Exit Sub

                Me.fp_DetailTabToolsSetUp(False)
                Me.TabChartOfAccounts.Tabs(0).Selected = True

                ' Any error while reselecting the row is swallowed, so the title and tool reset
                ' below still run.
                Try
                    If Me.gridChartOfAccounts.Rows.Count > 1 Then
                        Me.gridChartOfAccounts.ActiveRow = SelectAccountIDGridRow(txtAccountNo.Text.Trim)
                        ' Calls the row-activate handler directly, so the form refreshes from the
                        ' row just reselected.
                        Call gridChartOfAccounts_AfterRowActivate(Me.gridChartOfAccounts, New System.EventArgs)
                    End If
                Catch ex As Exception
                End Try

                Me.Text = "Chart of Accounts"
                ' Back re-enables Save unconditionally, while Cancel ties it to fbAllowUpdate.
                TB.Tools("kSave").SharedProps.Enabled = True
                Me.fp_NewTabToolsSetUp(False)

            Case "kEdit"
                If Me.gridChartOfAccounts.ActiveRow Is Nothing Then
                    MessageBox.Show("Please select an account from the list.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Call fp_Edit("")
                Me.fp_DetailTabToolsSetUp(True)

            Case "kOpenRegister"
                ' The register opens with either an AP license or evaluation mode; only when both
                ' are off is the user stopped.
                If gb_HasAPLicense = False And gb_InEvalMode = False Then
                    MessageBox.Show(My.Resources.APMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' A False result from fp_OpenRegister is reported as the account type having no
                ' register.
                If Not fp_OpenRegister() Then
                    MessageBox.Show("This Account type does not have a Register.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Case "kTBNew"
                Call fp_NewAccount()

            Case "kDelete"
                Call fp_DeleteAccount()

            Case "kClose"
                Close()

            Case "kPrint"
                Cursor.Current = Cursors.WaitCursor

                ' No separator is added, so gs_ReportDir must already end with one for the report
                ' path to resolve.
                Dim s_TempReportName As String = gs_ReportDir & "Accounting\Chart of Accounts.rpt"
                ' Single-element arrays are passed with a formula count of 0, so the report gets
                ' no formula values.
                Dim s_FormulaField(0) As String
                Dim s_FormulaText(0) As String

                Call gp_PrintReport("PV", s_TempReportName, "", 0, s_FormulaField, s_FormulaText, "", False, "", False, Nothing, False, False, "", Nothing, "")

                Cursor.Current = Cursors.Default

            Case "kAutofit"
                ' Events are suspended so that setting Checked in code does not re-enter this
                ' handler.
                Me.TB.EventManager.AllEventsEnabled = False
                ' Autofit and BestFit exclude each other. Clicking the tool that is already
                ' checked unchecks it, and the Else branch checks it again, so a click can never
                ' leave both unchecked.
                If CType(TB.Tools("kAutofit"), StateButtonTool).Checked Then
                    CType(TB.Tools("kBestFit"), StateButtonTool).Checked = False
                    Me.gridChartOfAccounts.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
                Else
                    CType(TB.Tools("kAutofit"), StateButtonTool).Checked = True

                End If
                Me.TB.EventManager.AllEventsEnabled = True

            Case "kBestFit"
                Me.TB.EventManager.AllEventsEnabled = False
                If CType(TB.Tools("kBestFit"), StateButtonTool).Checked Then
                    CType(TB.Tools("kAutofit"), StateButtonTool).Checked = False

                    Dim oCust As New clsCustomizeGridControl
                    ' Best fit is applied to the last band index, Bands.Count - 1.
                    oCust.PerformBestFit(Me.gridChartOfAccounts, Me.gridChartOfAccounts.DisplayLayout.Bands.Count - 1, False)

                Else
                    CType(TB.Tools("kBestFit"), StateButtonTool).Checked = True
                End If
                Me.TB.EventManager.AllEventsEnabled = True

            Case "kHelp"
                gp_ShowHelp(585, Me)

            Case "kRefresh"
                ' The balance table is reloaded before the grid is repopulated, so the grid shows
                ' current balances.
                fdt_BSAccountBalance = gf_AccountBalanceDataTable()
                Call fp_PopulateGrid()

            Case "kMerge"
                Call fp_Merge()

            Case "kChange"
                ' Blocks the utility when security is on, the user is not SUPERVISOR (compared in
                ' upper case), and either security entry is 0.
                If (gi_MainSec(22) = 0 Or gi_UtilitiesSec(4) = 0) AndAlso (mdlSecurity.gs_UserID.ToUpper <> "SUPERVISOR") AndAlso gb_SecurityOn = True Then
                    MsgBox("You don't have proper security permission to use this utility", MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                End If

                Dim dlgChange As New frmChange
                ' Every other change option is disabled, so the dialog can only change an account
                ' ID.
                With dlgChange
                    .optVendor.Enabled = False
                    .optEmp.Enabled = False
                    .optProj.Enabled = False
                    .optActivity.Enabled = False
                    .optExpense.Enabled = False
                    .optSFS.Enabled = False
                    .optEFS.Enabled = False
                    .optBudgetID.Enabled = False
                    .optEstimateID.Enabled = False
                    .optClient.Enabled = False
                End With
                dlgChange.optAccountID.Checked = True
                ' Prefills the old ID with the active account's ID when a row is active.
                If Not Me.gridChartOfAccounts.ActiveRow Is Nothing Then dlgChange.cmbOldID.Value = Me.gridChartOfAccounts.ActiveRow.Cells("AccountID").Text
                dlgChange.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                dlgChange.Dispose()

            Case "kReconcile"
                If gb_HasAPLicense = False And gb_InEvalMode = False Then
                    MessageBox.Show(My.Resources.APMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If


                Try
                    ' The main-menu reconciliation item is disabled while the form opens, and the
                    ' Finally block re-enables it whatever happens.
                    frmMain.DefInstance.MainMenu.Tools("kAccountRecon").SharedProps.Enabled = False

                    If gf_SecurityAllowOpenForm("frmAPAccountReconciliation") = True Then
                        Try
                            frmMain.DefInstance.fp_AssignParent(frmAPAccountReconciliation)

                            My.Forms.frmAPAccountReconciliation.Show()

                            If Not My.Forms.m_frmAPAccountReconciliation Is Nothing Then
                                If My.Forms.frmAPAccountReconciliation.WindowState = FormWindowState.Minimized Then
                                    My.Forms.frmAPAccountReconciliation.WindowState = FormWindowState.Normal
                                ElseIf My.Forms.frmAPAccountReconciliation.Visible Then
                                    My.Forms.frmAPAccountReconciliation.BringToFront()
                                End If
                                Me.Refresh()
                            End If

                        Catch ex As Exception
                        End Try

                        ' The account is set only if the reconciliation form is actually open; an
                        ' exception here, for example with no active row, falls to the outer
                        ' Catch.
                        If Application.OpenForms().Item("frmAPAccountReconciliation") IsNot Nothing Then
                            My.Forms.frmAPAccountReconciliation.cmbAccounts.Value = gridChartOfAccounts.ActiveRow.Cells("AccountID").Value
                        End If
                    End If
                Catch ex As Exception
                Finally
                    frmMain.DefInstance.MainMenu.Tools("kAccountRecon").SharedProps.Enabled = True
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Starts a new account: prepares the record, unlocks the controls and opens the type dropdown
    ''' so the user chooses a type first.
    ''' </summary>
    Friend Sub fp_NewAccount()
        Call fp_CreateNewAccount()

        Call fp_SetControlsReadOnly(False)

        Me.fs_PreviousAccountID = ""
        ' Resetting this lets the type handler show the opening-balance group again for the new
        ' account.
        bOpenBalanceDone = False

        ' Merge and Change are disabled while the account is unsaved.
        TB.Tools("kMerge").SharedProps.Enabled = False
        TB.Tools("kChange").SharedProps.Enabled = False

        ' Clearing the type forces an explicit choice, and the type text change then runs the
        ' opening-balance visibility logic.
        cmbAccountType.SelectedRow = Nothing

        If cmbAccountType.IsDroppedDown = False Then
            Call cmbAccountType.PerformAction(UltraComboAction.Dropdown)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the form may close. It prompts only if the record is dirty and Save is
    ''' both enabled and visible. A failed save or Cancel blocks the close; any other answer
    ''' discards the changes.
    ''' </summary>
    Private Function ff_Close() As Boolean

        ff_Close = True

        If fb_DirtyBit = True AndAlso (TB.Tools("kSave").SharedProps.Enabled And TB.Tools("kSave").SharedProps.Visible) Then
            ' The "#" in the message resource is replaced with the form's subject name.
            Select Case BQMessageBox2013.BQMessageShow.Show(My.Resources.MsgRecordSave.Replace("#", "Chart of Accounts"), My.Resources.ApplicationName, BQButtonType.YesNoCancel, BQIconType.Question, BQDefaultSelectedButton.Button1, "Ok", "No", "Cancel", "No to all", "Yes to all")
                Case BQDialogResult.Yes
                    If Not ff_TBSave() Then
                        ff_Close = False
                        Exit Function
                    Else
                        fb_DirtyBit = False
                    End If
                Case BQDialogResult.Cancel
                    ff_Close = False
                    Exit Function
                Case Else
                    fb_DirtyBit = False
                    ff_Close = True
            End Select
        End If
    End Function

    ''' <summary>
    ''' The key is suppressed when iAsc is 0 after the gp_DoNumKeyPress call.
    ''' </summary>
    Private Sub txtOpeningBalance_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOpeningBalance.KeyPress
        Dim iAsc As Short = Asc(e.KeyChar)
        Call gp_DoNumKeyPress(sender, iAsc)

        If iAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Numeric text is reformatted as currency when focus leaves; for example, 1234.5 becomes
    ''' $1,234.50 under an en-US culture.
    ''' </summary>
    Private Sub txtOpeningBalance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOpeningBalance.Leave
        If IsNumeric(Me.txtOpeningBalance.Text) Then
            Me.txtOpeningBalance.Text = Format(Me.txtOpeningBalance.Text.Trim, "Currency")
        End If
    End Sub

    Private Sub txtOpeningBalance_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOpeningBalance.Validating
        Dim x As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        Try
            ' Empty text becomes zero written with the application's decimal separator, for
            ' example 0.0 when the separator is a period.
            If IsDBNull(x.Text) OrElse x.Text = String.Empty Then
                x.Text = "0" & BQGlobal.DecimalSeperator & "0"
            Else
                ' A value above CurrencyMaxValue is reverted to the previous text before
                ' formatting.
                If x.Text > CurrencyMaxValue Then
                    x.Undo()
                    e.Cancel = False
                End If

                x.Text = Format(x.Text, "Currency")
            End If

        Catch ex As Exception
            ' Any conversion error, such as non-numeric text, reverts the box to its previous
            ' text.
            x.Undo()
            e.Cancel = False
        End Try
    End Sub

    ''' <summary>
    ''' One handler marks the record dirty for five detail controls.
    ''' </summary>
    Private Sub txtAccountNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountName.TextChanged, txtAccountNo.TextChanged, cmbSubAccount.TextChanged, txtMemo.TextChanged, cmbBalanceDate.TextChanged
        fb_DirtyBit = True
    End Sub

    Private Sub cmbAccountType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccountType.TextChanged, txtOpeningBalance.TextChanged
        fb_DirtyBit = True

        ' The opening-balance logic runs only for the account-type combo, not for the balance box
        ' that shares this handler.
        If sender.Name.ToString.ToUpper = "CMBACCOUNTTYPE" Then
            Try
                ' The group is offered only for balance-sheet types other than Accounts Receivable
                ' and Accounts Payable.
                If gf_IsBalanceSheetAccount(cmbAccountType.Text, True, "") AndAlso cmbAccountType.Text <> "Accounts Receivable" AndAlso cmbAccountType.Text <> "Accounts Payable" Then

                    If Not fb_IsNewMode Then
                        ' Appending "" turns a DBNull HasAPEntries into an empty string, so a null
                        ' value counts as not -1 and the group is shown.
                        If Not Me.gridChartOfAccounts.ActiveRow Is Nothing AndAlso (Me.gridChartOfAccounts.ActiveRow.Cells("HasAPEntries").Value & "") <> "-1" Then
                            grpOpeningBalance.Visible = True
                            ' The balance date defaults to today whenever the group is shown.
                            cmbBalanceDate.Value = Now.Date
                        Else
                            grpOpeningBalance.Visible = False
                        End If
                    Else
                        ' For a new account, the group shows until bOpenBalanceDone is set.
                        If Not bOpenBalanceDone Then
                            grpOpeningBalance.Visible = True
                            cmbBalanceDate.Value = Now.Date
                        Else
                            grpOpeningBalance.Visible = False
                        End If
                    End If
                Else
                    grpOpeningBalance.Visible = False
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub chkIsActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsActive.CheckedChanged
        fb_DirtyBit = True
    End Sub

    Private Sub cmdOpeningBal_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Single quotes are doubled for the SQL literal, so O'Brien is sent as O''Brien.
        Dim s_Sql As String = "SELECT COUNT(AccountID) " & _
                              "FROM AccountList " & _
                              "WHERE AccountID = '" & Me.txtAccountNo.Text.Trim.Replace("'", "''") & "';"

        ' A count of exactly 1 blocks only in new mode, so an existing account can still open its
        ' own balance.
        If gf_ExecuteQueryScalar(s_Sql, Nothing, False) = 1 And fb_IsNewMode = True Then
            MessageBox.Show("The Account No.' " & Me.txtAccountNo.Text.Trim & " ' is already being used.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtAccountNo.SelectAll()
            txtAccountNo.Focus()
            Exit Sub
        End If

        If fp_OpenBalance(Me.txtAccountNo.Text.Trim, Me.cmbAccountType.Value) Then
            ' Save is disabled once the opening-balance path has been entered.
            TB.Tools("kSave").SharedProps.Enabled = False
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Takes the account details from the active row when editing an existing account, otherwise
    ''' from the form controls. It refuses the first list of type IDs, and for the second list it
    ''' opens a journal when HasAPEntries is -1 or selects the opening-balance tab otherwise. Any
    ''' other ID returns False with no message.
    ''' </summary>
    Private Function fp_OpenBalance(ByVal pAccountNo As String, ByVal pAccountTypeID As String) As Boolean
        Dim s_AccTypeName As String = ""
        Dim i_AccTypeID As String = ""
        Dim s_AccountNo As String = ""
        Dim dblHas_AP_Entries As Double = 0
        If Not Me.gridChartOfAccounts.ActiveRow Is Nothing And fb_IsNewMode = False Then
            s_AccountNo = Me.gridChartOfAccounts.ActiveRow.Cells("AccountID").Value
            s_AccTypeName = Me.gridChartOfAccounts.ActiveRow.Cells("AccountTypeName").Value
            i_AccTypeID = Me.gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value
            dblHas_AP_Entries = Me.gridChartOfAccounts.ActiveRow.Cells("HasAPEntries").Value
        Else
            s_AccountNo = txtAccountNo.Text
            i_AccTypeID = pAccountTypeID
            s_AccTypeName = cmbAccountType.Text
            If fb_IsNewMode = False Then
                dblHas_AP_Entries = Me.txtOpeningBalance.Text
            End If
        End If

        ' The IDs are compared as text, so "2" matches but "02" would not.
        Select Case i_AccTypeID
            Case "0", "1", "3", "6", "8", "14", "15", "10"
                MessageBox.Show("You cannot set balance to this account", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Case "2", "4", "5", "7", "9", "11", "12", "13"
                If dblHas_AP_Entries = -1 Then
                    ' The title marks journal mode; Back and Cancel restore it to "Chart of
                    ' Accounts".
                    Me.Text = "[Opening Balance]"
                    Call gf_OpenJournal(s_AccTypeName, s_AccountNo)
                    Return True
                Else
                    Me.TabChartOfAccounts.Tabs("kOpeningBalance").Selected = True
                    Return True
                End If
        End Select
        Return False
    End Function

End Class
