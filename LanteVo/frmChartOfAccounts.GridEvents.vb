' Keeps the chart-of-accounts grid and its toolbar in step with the row the user picks.
' fp_GetRegSettings restores the saved sizing mode and toolbar docking. InitializeLayout hides the
' internal columns, orders the visible ones and adds unbound balance columns. Activating a row
' sets which fields and toolbar tools are usable, based on the row's system flag and account
' number. Double-clicking a row checks licence and permissions, then opens either a quick report
' or the edit fields and clears the dirty flag.
Imports VB = Microsoft.VisualBasic
Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

    Private Sub fp_GetRegSettings()

        ' Position the form first, before the grid sizing below runs against it.
        Call gp_SetFormPosition(Me, 0, 0, False, False)
        ' The stored value is used directly as a condition. The default "1" therefore selects
        ' autofit when no setting is saved, and any other stored value falls through to best-fit.
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "AFC", "1") Then
            CType(TB.Tools("kAutofit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
        Else
            CType(TB.Tools("kBestFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
            ' Best-fit is applied to the columns right away here. The autofit branch only checks
            ' its tool.
            Dim cols As New clsCustomizeGridControl
            cols.PerformBestFit(Me.gridChartOfAccounts, False)
        End If

        ' The toolbar is moved only when the saved value is exactly "1". Otherwise it keeps its
        ' designed position.
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "1" Then
            TB.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        End If

    End Sub

    ''' <summary>
    ''' Runs each time a row becomes active. It recomputes every tool and field state from that
    ''' row's AccountID, AccountTypeName and IsSystemType cells. Any exception in this handler is
    ''' swallowed, so the controls keep the states set for the previously active row.
    ''' </summary>
    Private Sub gridChartOfAccounts_AfterRowActivate(ByVal sender As Object, ByVal e As EventArgs) Handles gridChartOfAccounts.AfterRowActivate

        Try
            ' Concatenating "" turns a null cell into a string before it is compared with -1, the
            ' VB value of True.
            If gridChartOfAccounts.ActiveRow.Cells("IsSystemType").Value & "" = -1 Then

                'make all the fields read only for system account types
                Me.txtAccountName.ReadOnly = True
                Me.cmbAccountType.ReadOnly = True
                Me.cmbSubAccount.ReadOnly = True
                Me.txtMemo.ReadOnly = True

                ' System rows can never be merged or changed, whatever fbAllowUpdate holds.
                Me.TB.Tools("kMerge").SharedProps.Enabled = False
                Me.TB.Tools("kChange").SharedProps.Enabled = False
            Else
                'make all the fields writable for non-system types
                Me.txtAccountName.ReadOnly = False
                Me.cmbAccountType.ReadOnly = False
                Me.cmbSubAccount.ReadOnly = False
                Me.txtMemo.ReadOnly = False
                ' For ordinary rows, Merge and Change follow the form's update permission rather
                ' than being switched on unconditionally.
                Me.TB.Tools("kMerge").SharedProps.Enabled = fbAllowUpdate
                Me.TB.Tools("kChange").SharedProps.Enabled = fbAllowUpdate

            End If

            Dim sMessage As String = ""
            ' Accounts that gf_IsBalanceSheetAccount rejects lose both Open Register and
            ' Reconcile. The finer checks below apply only to balance-sheet accounts.
            If gf_IsBalanceSheetAccount(sMessage, False, gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "") = False Then

                Me.TB.Tools("kOpenRegister").SharedProps.Enabled = False
                Me.TB.Tools("kReconcile").SharedProps.Enabled = False

            Else
                'Determine whether to disable or enable Open Register
                If gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cMainServiceTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cMainExpenseTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cExpenseTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cServiceTax Then

                    ' Open Register stays enabled for every balance-sheet account except the four
                    ' tax accounts listed in the condition.
                    Me.TB.Tools("kOpenRegister").SharedProps.Enabled = True
                Else
                    Me.TB.Tools("kOpenRegister").SharedProps.Enabled = False
                End If


                ' Reconcile uses a stricter list. It also excludes the retainer liability account,
                ' account "12010", the undeposited-funds account and any account typed Accounts
                ' Payable or Accounts Receivable. For example, a balance-sheet row typed "Accounts
                ' Receivable" that is not a tax account gets Open Register enabled and Reconcile
                ' disabled.
                If gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cDefaultRetainerLiabilityAccount AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> "12010" AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cUnDepositedFundAccount AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountTypeName").Value & "" <> "Accounts Payable" AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountTypeName").Value & "" <> "Accounts Receivable" AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cMainServiceTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cMainExpenseTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cExpenseTax AndAlso gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "" <> mdlGDatabase.cServiceTax Then
                    Me.TB.Tools("kReconcile").SharedProps.Enabled = True
                Else
                    Me.TB.Tools("kReconcile").SharedProps.Enabled = False
                End If
            End If
        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    ''' <summary>
    ''' A double-click either opens a quick report for the row or loads it for editing, depending on
    ''' fp_OpenRegister.
    ''' </summary>
    Private Sub gridChartOfAccounts_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridChartOfAccounts.DoubleClickRow

        ' The action is blocked only when the user has neither the AP licence nor evaluation mode.
        ' Either one is enough to continue.
        If gb_HasAPLicense = False And gb_InEvalMode = False Then
            MessageBox.Show(My.Resources.APMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Marks the form as working on an existing account, not a new one.
        fb_IsNewMode = False

        If fp_OpenRegister = False Then
            ' The report path needs all four gi_MainSec entries to be non-zero. A single zero
            ' stops it with the permissions message.
            If gi_MainSec(57) = 0 Or gi_MainSec(59) = 0 Or gi_MainSec(69) = 0 Or gi_MainSec(66) = 0 Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Both arguments are read from hidden cells of the active row and passed as strings.
            fp_OpenAccountQuickReport(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "", gridChartOfAccounts.ActiveRow.Cells("AccountLevel").Value & "")
        Else
            ' The row's account type decides which edit controls fp_EnableDisableControl enables.
            fp_EnableDisableControl(gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value)
        End If
        ' The opening-balance leave handler is called directly with no sender or event arguments,
        ' so its processing runs just as if the user had left that box.
        txtOpeningBalance_Leave(Nothing, Nothing)
        ' Cleared last, so changes made while loading the row are not treated as unsaved user
        ' edits.
        fb_DirtyBit = False
    End Sub

    ''' <summary>
    ''' May run more than once for the same grid. The Exists checks below keep the unbound columns
    ''' from being added twice.
    ''' </summary>
    Private Sub gridChartOfAccounts_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridChartOfAccounts.InitializeLayout
        Dim ultraGridBand As Infragistics.Win.UltraWinGrid.UltraGridBand
        For Each ultraGridBand In e.Layout.Bands
            ' Every band hides the same internal columns, so every band must contain all of these
            ' keys.
            ultraGridBand.Columns("AccountTypeID").Hidden = True
            ultraGridBand.Columns("OpenBalanceDate").Hidden = True
            ultraGridBand.Columns("LastUpdated").Hidden = True
            ultraGridBand.Columns("QBLinkID").Hidden = True
            ultraGridBand.Columns("SBALinkID").Hidden = True
            ultraGridBand.Columns("PTLinkID").Hidden = True
            ultraGridBand.Columns("MYOBLinkID").Hidden = True
            ultraGridBand.Columns("AccountDesc").Hidden = True
            ultraGridBand.Columns("IsSystemType").Hidden = True
            ultraGridBand.Columns("LastJournalEntryNumber").Hidden = True
            ultraGridBand.Columns("ParentAccountID").Hidden = True
            ultraGridBand.Columns("Level").Hidden = True
            ultraGridBand.Columns("AccountLevel").Hidden = True
            ultraGridBand.Columns("ExcludeFromBalanceSheet").Hidden = True
            ' Each band's headers are hidden, then the root band's headers are turned back on.
            ' Only the top level shows column captions.
            ultraGridBand.ColHeadersVisible = False
            gridChartOfAccounts.DisplayLayout.Bands(0).ColHeadersVisible = True

            ' Sets the visible column order: Number, Name, Type, then the running balance at
            ' position 5.
            ultraGridBand.Columns("AccountID").Header.VisiblePosition = 1
            ultraGridBand.Columns("AccountID").Header.Caption = "Number"
            ultraGridBand.Columns("AccountID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            ultraGridBand.Columns("AccountID").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            ultraGridBand.Columns("AccountID").AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
            ultraGridBand.Columns("AccountName").Header.VisiblePosition = 2
            ultraGridBand.Columns("AccountName").Header.Caption = "Name"
            ultraGridBand.Columns("AccountName").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            ultraGridBand.Columns("AccountName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            ultraGridBand.Columns("AccountName").AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

            ultraGridBand.Columns("AccountTypeName").Header.Caption = "Type"
            ultraGridBand.Columns("AccountTypeName").Header.VisiblePosition = 3
            ultraGridBand.Columns("AccountTypeName").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            ultraGridBand.Columns("AccountTypeName").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            ultraGridBand.Columns("AccountTypeName").AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

            ultraGridBand.Columns("OpenBalance").Header.Caption = "Open Balance"
            ultraGridBand.Columns("OpenBalance").Header.VisiblePosition = 4
            ultraGridBand.Columns("OpenBalance").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            ultraGridBand.Columns("OpenBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ultraGridBand.Columns("OpenBalance").Format = "c"
            ultraGridBand.Columns("OpenBalance").FormatInfo = BQNumberFormatInfo
            ' Open Balance is formatted but kept hidden.
            ultraGridBand.Columns("OpenBalance").Hidden = True
            ' Only Balance is checked, yet the block adds both Balance and ShowBalance, so the two
            ' are always created together.
            If ultraGridBand.Columns.Exists("Balance") = False Then
                ultraGridBand.Columns.Add("Balance")
                ultraGridBand.Columns("Balance").DataType = GetType(Decimal)
                ultraGridBand.Columns("Balance").Format = "c"
                ultraGridBand.Columns("Balance").FormatInfo = BQNumberFormatInfo
                ultraGridBand.Columns("Balance").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                ultraGridBand.Columns("Balance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                ' Balance and ShowBalance share visible position 5. Balance is hidden, so only
                ' ShowBalance shows as "Running Balance".
                ultraGridBand.Columns("Balance").Header.VisiblePosition = 5
                ' Both balance columns are unbound and display-only.
                ultraGridBand.Columns("Balance").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                ultraGridBand.Columns("Balance").Header.Caption = "Running Balance"
                ultraGridBand.Columns("Balance").Hidden = True
                ultraGridBand.Columns.Add("ShowBalance")
                ultraGridBand.Columns("ShowBalance").DataType = GetType(Decimal)
                ultraGridBand.Columns("ShowBalance").Format = "c"
                ultraGridBand.Columns("ShowBalance").FormatInfo = BQNumberFormatInfo
                ultraGridBand.Columns("ShowBalance").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                ultraGridBand.Columns("ShowBalance").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                ultraGridBand.Columns("ShowBalance").Header.VisiblePosition = 5
                ultraGridBand.Columns("ShowBalance").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                ultraGridBand.Columns("ShowBalance").Header.Caption = "Running Balance"
            End If

            ' Inactive is given a high position so it sits after the balance columns.
            ultraGridBand.Columns("IsInActive").Header.Caption = "Inactive"
            ultraGridBand.Columns("IsInActive").Header.VisiblePosition = 20
            ultraGridBand.Columns("IsInActive").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            ultraGridBand.Columns("IsInActive").DefaultCellValue = False
            ultraGridBand.Columns("IsInActive").AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

            ' An unbound, hidden HasAPEntries column is added once per band.
            If ultraGridBand.Columns.Exists("HasAPEntries") = False Then
                ultraGridBand.Columns.Add("HasAPEntries")
                ultraGridBand.Columns("HasAPEntries").Hidden = True
            End If
        Next ultraGridBand

        ' Reformats whatever is already in the opening-balance box as currency once the grid
        ' layout is built.
        txtOpeningBalance.Text = VB.Format(txtOpeningBalance.Text.Trim, "Currency")
        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.MultiBand
        ' The last argument is the highest band index, derived from the band count. For example,
        ' three bands give 2.
        gp_SetColorScheme(sender, False, False, True, True, 10, e.Layout.Bands.Count - 1)
        With e.Layout.Override
            ' The grid itself is read-only. Edits go through the text boxes and combos that the
            ' row-activate handler unlocks.
            .AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            .SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
            .ExpansionIndicator = Infragistics.Win.UltraWinGrid.ShowExpansionIndicator.CheckOnExpand
            .RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
            ' Overrides the Single setting a few lines above, so extended multi-row selection is
            ' what takes effect.
            .SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
            .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
            ' Clicking a cell selects the whole row, which works with cell selection being turned
            ' off.
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            .AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        End With
    End Sub

End Class
