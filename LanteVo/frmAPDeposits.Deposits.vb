' Loads, edits, creates and deletes bank deposits on the deposit form, keeping one deposit's
' Deposit, DepositDetails, APTransactionTable and APTransactionDetails rows in the shared dataset
' fds_APDeposit. fp_EditDeposit and fp_NewDeposit both call fp_GetUndepositedPayments to bind the
' payment grid and fp_FillDataTables to load the four tables; an empty ID gives empty tables that
' still carry their columns. fp_SetSecurity sets the four permission flags that
' fp_EnableDisableControls and the edit, new and delete paths read to switch toolbar tools and the
' grid. fp_DeleteDeposit reloads each selected deposit into the same dataset, applies
' reconciliation changes, then removes its rows with direct SQL deletes. Pay method codes are
' turned into text in SQL, while fp_fillPayMethodCombo and ff_ReturnPayValue hold the grid's text
' list and its mapping back to codes.
Imports System.Data.OleDb
Imports BQGlobal
Imports Microsoft.VisualBasic.CallType
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win
Partial Public Class frmAPDeposits
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds fds_APDeposit from scratch and replaces the four form-level adapters, so any rows
    ''' loaded before are discarded. An empty lsDepositID puts WHERE 1=2 on every query, which
    ''' returns no rows but still gives each table its columns, so new rows can be added to it.
    ''' Errors go to gp_ExceptionHandler and are then rethrown, so callers stop instead of reading
    ''' half-filled tables.
    ''' </summary>
    Private Sub fp_FillDataTables(Optional ByVal lsDepositID As String = "")
        Dim lda_APTransaction As OleDbDataAdapter
        Dim lcb_APTransction As OleDbCommandBuilder
        Dim lda_APTransactionDetail As OleDbDataAdapter
        Dim lcb_APTransactionDetail As OleDbCommandBuilder
        Dim lcb_DepositTable As OleDbCommandBuilder
        Dim lcb_DepositDetailTable As OleDbCommandBuilder
        Dim lsSql As String
        Dim lsAPTransactionID As String
        Try
            fds_APDeposit = New DataSet
            lsSql = "SELECT * FROM Deposit "
            If lsDepositID = "" Then
                lsSql = lsSql & " WHERE 1=2"
            Else
                lsSql = lsSql & " WHERE DepositTransactionID = "
                ' Jet takes the ID as a GUID literal; every other provider gets it as a braced,
                ' quoted string. For an ID x the filter ends in {guid {x}} under JET and in '{x}'
                ' otherwise. The same choice is repeated for every ID filter in this file.
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsDepositID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsDepositID & "}'"
                End Select
            End If
            lsSql = lsSql & ";"
            fda_Deposit = New OleDbDataAdapter(lsSql, cnGlobal)

            lsSql = "SELECT * FROM DepositDetails "
            If lsDepositID = "" Then
                lsSql = lsSql & " WHERE 1=2"
            Else
                lsSql = lsSql & " WHERE DepositTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsDepositID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsDepositID & "}'"
                End Select
            End If
            lsSql = lsSql & ";"
            fda_DepositDetails = New OleDbDataAdapter(lsSql, cnGlobal)

            ' The AP tables are keyed by APTransactionID rather than the deposit ID, so that key
            ' is read from the deposit row first. While it stays empty, both AP queries below fall
            ' back to WHERE 1=2.
            lsAPTransactionID = ""
            If lsDepositID <> "" Then
                lsSql = "SELECT APTransactionID FROM Deposit "
                lsSql = lsSql & " WHERE DepositTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsDepositID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsDepositID & "}'"
                End Select
                lsSql = lsSql & ";"
                lsAPTransactionID = gf_ExecuteQueryScalar(lsSql, cnGlobal)
            End If
            lsSql = "SELECT * FROM APTransactionTable "
            If lsAPTransactionID = "" Then
                lsSql = lsSql & " WHERE 1=2"
            Else
                lsSql = lsSql & " WHERE APTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsAPTransactionID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsAPTransactionID & "}'"
                End Select
            End If
            lsSql = lsSql & ";"
            fda_APTransactionTable = New OleDbDataAdapter(lsSql, cnGlobal)

            lsSql = "SELECT * FROM APTransactionDetails "
            If lsAPTransactionID = "" Then
                lsSql = lsSql & " WHERE 1=2 "
            Else
                lsSql = lsSql & " WHERE APTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsAPTransactionID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsAPTransactionID & "}'"
                End Select
            End If
            lsSql = lsSql & ";"
            fda_APTransactionDetail = New OleDbDataAdapter(lsSql, cnGlobal)


            fda_Deposit.Fill(fds_APDeposit, "Deposit")
            ' Each command builder generates insert, update and delete commands for its adapter
            ' from the SELECT; OverwriteChanges makes the generated updates and deletes match rows
            ' on the primary key only, so a later adapter Update overwrites the stored row without
            ' a concurrency check.
            lcb_DepositTable = New OleDbCommandBuilder(fda_Deposit)
            lcb_DepositTable.ConflictOption = ConflictOption.OverwriteChanges

            fda_DepositDetails.Fill(fds_APDeposit, "DepositDetails")
            lcb_DepositDetailTable = New OleDbCommandBuilder(fda_DepositDetails)
            lcb_DepositDetailTable.ConflictOption = ConflictOption.OverwriteChanges

            fda_APTransactionTable.Fill(fds_APDeposit, "APTransactionTable")
            ' The local adapter variable only aliases the form-level adapter, so the builder
            ' attaches its commands to that same adapter object.
            lda_APTransaction = fda_APTransactionTable
            lcb_APTransction = New OleDbCommandBuilder(lda_APTransaction)
            lcb_APTransction.ConflictOption = ConflictOption.OverwriteChanges

            fda_APTransactionDetail.Fill(fds_APDeposit, "APTransactionDetails")
            lda_APTransactionDetail = fda_APTransactionDetail
            lcb_APTransactionDetail = New OleDbCommandBuilder(lda_APTransactionDetail)
            lcb_APTransactionDetail.ConflictOption = ConflictOption.OverwriteChanges
        Catch ex As Exception
            gp_ExceptionHandler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets fbAllowRead, fbAllowAddNew, fbAllowUpdate and fbAllowDelete. With security off, or for
    ''' user SUPERVISOR in any case and with surrounding spaces trimmed, all four are granted.
    ''' Otherwise entry 57 of gi_MainSec and entry 0 of gi_AP_Deposits must both be non-zero for any
    ''' access, and entries 1, 2 and 3 then decide add, update and delete.
    ''' </summary>
    Private Sub fp_SetSecurity()
        Try
            If Not gb_SecurityOn Or gs_UserID.Trim.ToUpper = "SUPERVISOR" Then
                fbAllowRead = True
                fbAllowAddNew = True
                fbAllowUpdate = True
                fbAllowDelete = True
            Else
                ' When access is refused only fbAllowRead is cleared; the other three flags keep
                ' whatever values they held before, and no control is disabled here.
                If gi_MainSec(57) = 0 Or gi_AP_Deposits(0) = 0 Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fbAllowRead = False
                Else
                    fbAllowRead = True
                    fbAllowAddNew = True
                    fbAllowUpdate = True
                    fbAllowDelete = True

                    If gi_AP_Deposits(1) = 0 Then
                        'Disable Add new
                        fbAllowAddNew = False

                    Else
                        fbAllowAddNew = True
                    End If
                    ' Passes the add flag, so Apply and the payment grid follow add permission at
                    ' this point; fp_EditDeposit later resets them from fbAllowUpdate.
                    fp_EnableDisableControls(fbAllowAddNew)

                    If gi_AP_Deposits(2) = 0 Then
                        fbAllowUpdate = False
                        ' Without update rights the tab at index 1 is brought forward.
                        utcDeposits.Tabs(1).Selected = True
                    Else
                        fbAllowUpdate = True
                    End If

                    If gi_AP_Deposits(3) = 0 Then
                        ' Delete permission is applied both to row deletion in the grid and to the
                        ' kDelete toolbar tool.
                        gridPreviousDeposits.DisplayLayout.Bands(0).Override.AllowDelete = DefaultableBoolean.False
                        TB.Tools("kDelete").SharedProps.Enabled = False
                        fbAllowDelete = False
                    Else
                        gridPreviousDeposits.DisplayLayout.Bands(0).Override.AllowDelete = DefaultableBoolean.True
                        TB.Tools("kDelete").SharedProps.Enabled = True
                        fbAllowDelete = True
                    End If
                End If

            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' kNew always follows fbAllowAddNew, whatever is passed; only kApply and the
    ''' undeposited-payment grid follow lbEnable, and calling with no argument enables both.
    ''' </summary>
    Private Sub fp_EnableDisableControls(Optional ByVal lbEnable As Boolean = True)
        TB.Tools("kNew").SharedProps.Enabled = fbAllowAddNew
        TB.Tools("kApply").SharedProps.Enabled = lbEnable
        gridUnDepositedPayments.Enabled = lbEnable
    End Sub
    ''' <summary>
    ''' Builds fdt_GridDepositsDataSource and binds it to gridUnDepositedPayments. With no deposit
    ''' ID it lists payments not yet in any deposit, unticked (SEL 0); with an ID it lists that
    ''' deposit's own detail lines, ticked (SEL 1). Both branches return the same column names, so
    ''' one grid layout serves new and edited deposits. The total label is reset to zero here, and
    ''' callers that load a deposit overwrite it afterwards.
    ''' </summary>
    Private Function fp_GetUndepositedPayments(Optional ByVal lsDepositID As String = "") As DataTable
        Dim lsSql As String
        Dim lDTab As DataTable
        Try
            lDTab = New DataTable
            lblDepositTotal.Text = FormatCurrency(0, DecimalPlaces)

            If lsDepositID = "" Then
                ' New-deposit rows take their source account from cUnDepositedFundAccount,
                ' DepositorType 2 and an empty APTransDetailID, as they have no AP detail line
                ' yet.
                lsSql = "SELECT 0 AS SEL, Payment.ClientID AS DepositorID,'" & cUnDepositedFundAccount & "' AS FromAccount, PayMemo, Payment.PayRef AS [Pay Ref],"
                'Pay Method
                If gs_DataProvider = "JET" Then
                    ' Jet has no CASE, so nested IIF tests map each text code to its label. The
                    ' custom label at index 21 of gs_Company_CusLabels is spliced in with every
                    ' single quote doubled, so a label Pay'd becomes the literal 'E-Pay''d'. An
                    ' unlisted code gives an empty string.
                    lsSql = lsSql & "IIF(PayMethod='1','Check', IIF(PayMethod='2','Cash', " &
                        "IIF(PayMethod='7','Credit Card', IIF(PayMethod='8','EFT', IIF(PayMethod='9','Money Order', " &
                        "IIF(PayMethod='5','Other',IIF(PayMethod='12','PayPal',IIF(PayMethod='13','E-" & Replace(gs_Company_CusLabels(21), "'", "''") & "',IIF(PayMethod='14','Wire Transfer',IIF( PayMethod='5','Other','')      )  )     " &
                        "))))))) AS [Pay Method],"
                Else
                    ' Other providers use CASE on the numeric code, and the ELSE branch yields an
                    ' empty method text.
                    lsSql = lsSql & "CASE PayMethod WHEN 1 THEN 'Check' WHEN 2 THEN 'Cash' " &
                        "WHEN 7 THEN 'Credit Card' WHEN 8 THEN 'EFT' WHEN 9 THEN 'Money Order' WHEN 5 THEN 'Other' " &
                        "WHEN 12 THEN 'PayPal' WHEN 13 THEN 'E-" & Replace(gs_Company_CusLabels(21), "'", "''") & "' WHEN 14 THEN 'Wire Transfer' ELSE '' END AS [Pay Method],"
                End If


                lsSql = lsSql & " PayAmt AS PayAmt,Payment.PayID, DepositTransactionID, DepositDetailTransactionID," & 2 & " AS DepositorType, '' AS APTransDetailID "
                lsSql = lsSql & ",PayDate "
                ' The left join combined with the IS NULL test keeps only payments that have no
                ' DepositDetails row, that is, payments not yet placed in any deposit.
                lsSql = lsSql & " FROM Payment LEFT JOIN DepositDetails ON Payment.PayID = DepositDetails.PayID "
                lsSql = lsSql & " WHERE DepositDetails.PayID IS NULL "
                ' Only the nine listed methods are offered, only rows whose IsLegacy is NULL or 0
                ' are kept, and payments already tied to an AP transaction are left out.
                lsSql = lsSql & " AND Payment.PayMethod IN ('1','2','7','8','9','5','12','13','14') AND (Payment.IsLegacy IS NULL OR Payment.IsLegacy=0) "
                lsSql = lsSql & " AND Payment.APTransactionID IS NULL "
            Else
                lsSql = "SELECT 1 AS SEL, DepositorID, DepositFromAccountID AS FromAccount, DepositDetails.TransactionMemo AS PayMemo, DepositDetails.PayRef AS [Pay Ref],"
                'Pay Method
                If gs_DataProvider = "JET" Then
                    lsSql = lsSql & "IIF(DepositDetails.PaymentMethod='1','Check', IIF(DepositDetails.PaymentMethod='2','Cash', " &
                        "IIF(DepositDetails.PaymentMethod='7','Credit Card', IIF(DepositDetails.PaymentMethod='8','EFT', IIF(DepositDetails.PaymentMethod='9','Money Order', " &
                        "IIF(DepositDetails.PaymentMethod='5','Other',IIF(DepositDetails.PaymentMethod='12','PayPal',IIF(PaymentMethod='13','E-" & Replace(gs_Company_CusLabels(21), "'", "''") & "',IIF(DepositDetails.PaymentMethod='14','Wire Transfer',IIF( DepositDetails.PaymentMethod='5','Other','')      )  )     " &
                        "))))))) AS [Pay Method],"
                Else
                    lsSql = lsSql & "CASE DepositDetails.PaymentMethod WHEN 1 THEN 'Check' WHEN 2 THEN 'Cash' " &
                        "WHEN 7 THEN 'Credit Card' WHEN 8 THEN 'EFT' WHEN 9 THEN 'Money Order' WHEN 5 THEN 'Other' " &
                        "WHEN 12 THEN 'PayPal' WHEN 13 THEN 'E-" & Replace(gs_Company_CusLabels(21), "'", "''") & "' WHEN 14 THEN 'Wire Transfer' ELSE '' END AS [Pay Method],"
                End If

                lsSql = lsSql & " Amount AS PayAmt, DepositDetails.PayID, DepositDetails.DepositTransactionID, DepositDetailTransactionID, DepositorType, DepositDetails.APTransDetailID "
                lsSql = lsSql & ",PayDate "
                lsSql = lsSql & " FROM "
                lsSql = lsSql & " (DepositDetails INNER JOIN APTransactionDetails "
                ' The inner join keeps only detail lines with a matching AP detail, further
                ' limited to deposit-type AP details; the left join to Payment keeps lines without
                ' a payment, whose PayDate then comes back NULL.
                lsSql = lsSql & " ON DepositDetails.APTransDetailID = APTransactionDetails.APTransDetailID) LEFT JOIN Payment ON Payment.PayId=DepositDetails.PayID "
                lsSql = lsSql & " WHERE APTransactionDetails.TransactionType = " & TransactionType.Deposit & "  AND DepositDetails.DepositTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & lsDepositID & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & lsDepositID & "}'"
                End Select
            End If
            lsSql = lsSql & ";"
            fdt_GridDepositsDataSource = Nothing
            fdt_GridDepositsDataSource = gf_GetDataTable(lsSql, cnGlobal)

            ' fb_NeedsLayout is true only on the first binding, when the grid had no source yet;
            ' rebinding an already bound grid leaves it false.
            If gridUnDepositedPayments.DataSource IsNot Nothing Then
                fb_NeedsLayout = False
            Else
                fb_NeedsLayout = True
            End If

            gridUnDepositedPayments.DataSource = fdt_GridDepositsDataSource

        Catch ex As Exception
            gp_ExceptionHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Opens a saved deposit, taken from psDepositID or, if that is blank, from the active row of
    ''' gridPreviousDeposits; with neither it does nothing. The grid is filled before the tables,
    ''' and the header fields then read row 0 of the Deposit table, so the deposit must exist or
    ''' that read throws.
    ''' </summary>
    Friend Sub fp_EditDeposit(Optional ByVal psDepositID As String = "")
        If psDepositID.Trim = "" AndAlso gridPreviousDeposits.ActiveRow Is Nothing Then Exit Sub
        'Fill Detail - Undesposited payments first
        If psDepositID.Trim = "" Then
            psDepositID = gridPreviousDeposits.ActiveRow.Cells("DepositTransactionID").Value.ToString
        End If
        fp_GetUndepositedPayments(psDepositID)
        'Fill Tables
        fp_FillDataTables(psDepositID)
        cmbBankAccount.Value = fds_APDeposit.Tables("Deposit").Rows(0).Item("DepositToAccountID")
        dtpDepositDate.Value = fds_APDeposit.Tables("Deposit").Rows(0).Item("TransactionDate")
        ' A NULL memo is shown as an empty string.
        txtMemo.Text = IIf(fds_APDeposit.Tables("Deposit").Rows(0).Item("TransactionMemo") IsNot DBNull.Value, fds_APDeposit.Tables("Deposit").Rows(0).Item("TransactionMemo"), "")
        ' fb_IsEdit marks the form as showing a saved deposit; fp_NewDeposit clears it again.
        fb_IsEdit = True
        utcDeposits.Tabs(0).Selected = True
        'We need to update the total
        lblDepositTotal.Text = CType(gridUnDepositedPayments.Rows.SummaryValues(0).SummaryText, Double).ToString("c")
        ' Apply and the payment grid are enabled only with update rights, replacing the add-based
        ' setting made in fp_SetSecurity.
        fp_EnableDisableControls(fbAllowUpdate)
    End Sub

    ''' <summary>
    ''' Prepares a blank deposit: empty tables that carry only their columns, and the grid listing
    ''' every undeposited payment. The grid is enabled outright while Apply follows add permission,
    ''' and the active previous-deposit row is cleared, so fp_EditDeposit called without an ID finds
    ''' no row to open.
    ''' </summary>
    Private Sub fp_NewDeposit()
        'InitialiZe local variables
        fp_FillDataTables("")
        'Fill the grid with Undeposited payments
        fp_GetUndepositedPayments("")
        gridUnDepositedPayments.Enabled = True
        TB.Tools("kApply").SharedProps.Enabled = fbAllowAddNew
        txtMemo.Text = ""
        gridPreviousDeposits.ActiveRow = Nothing
        fb_IsEdit = False
    End Sub

    ''' <summary>
    ''' Deletes every selected previous deposit after a single Yes/No confirmation. For each one it
    ''' loads the deposit's rows, marks its AP detail rows deleted in memory to work out
    ''' reconciliation changes, applies those changes, then removes the rows from the database with
    ''' four DELETE statements and finally removes the grid row.
    ''' </summary>
    Private Sub fp_DeleteDeposit()
        Dim lsSql As String
        Dim lb_RecursionFound As Boolean
        Dim lDtable As DataTable

        If gridPreviousDeposits.Selected.Rows.Count = 0 Then
            MessageBox.Show("Please select a row first", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If MessageBox.Show(My.Resources.DeleteRows, My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Walks the selection from last to first, so removing a grid row at the end of each
            ' pass does not shift the positions of selected rows still to be handled.
            For lICounter As Integer = gridPreviousDeposits.Selected.Rows.Count - 1 To 0 Step -1
                lDtable = New DataTable
                Try
                    Dim lsAPRecons As DataRow()

                    'We need to delete from APTransactionTable , APTransactionDetails, Detailtable and DepositDetailTable
                    ' The tables hold the deposit last opened, or none, so this deposit's are loaded.
                    fp_FillDataTables(gridPreviousDeposits.Selected.Rows(lICounter).Cells("DepositTransactionID").Value.ToString)
                    ' Rows just filled from the database are Unchanged, so this branch runs for a
                    ' stored AP transaction. If the deposit has no AP transaction row, Rows(0)
                    ' throws, the exception is caught below, the reconciliation step is skipped
                    ' and the SQL deletes still run.
                    If fds_APDeposit.Tables("APTransactionTable").Rows(0).RowState <> DataRowState.Added Then
                        ' The filter compares APTransactionID as text with the grid cell's value,
                        ' so only this deposit's AP lines are marked deleted.
                        lsAPRecons = fds_APDeposit.Tables("APTransactionDetails").Select("APTransactionID='" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString & "'")
                        For Each lDRow As DataRow In lsAPRecons
                            lDRow.Delete()
                        Next
                        'if we accept these changes to reconciliation, are there any APdetails which is included in the recon and has zero amount.then exclude from recon.
                        lDtable = gf_CheckAndUpdateSplitEntryRenconciliation(fds_APDeposit.Tables("APTransactionDetails"), lb_RecursionFound, gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString)
                        ' Each returned row describes one reconciliation change (ReconID,
                        ' ChangeType, APDetailID, new and original amounts) and is applied through
                        ' gp_UpdateReconDiscrepancy only when no recursion was flagged.
                        If lDtable.Rows.Count > 0 AndAlso lb_RecursionFound = False Then
                            For Each lDRow As DataRow In lDtable.Rows
                                gp_UpdateReconDiscrepancy(lDRow.Item("ReconID").ToString, lDRow.Item("ChangeType"), lDRow.Item("APDetailID").ToString, lDRow.Item("NewAmount"), lDRow.Item("OriginalAmount"))
                            Next
                        ElseIf lb_RecursionFound Then
                            ' Exit For leaves the whole loop before the DELETE statements, so this
                            ' deposit and every selected deposit not yet handled stay in place;
                            ' the Finally block still disposes the table.
                            Exit For
                        End If
                    End If
                Catch ex As Exception
                Finally
                    lDtable.Dispose()
                End Try

                'Now delete the rows from the database
                'We need to loop through grid, delete the transaction from database, and finally delete the row from grid.
                'The database transaction should take care of Rollback (In case if there is an error deleting any of transaction, clent undeposited funds, APtransaction, APtransactiondetails, deposit details and deposit itself)
                lsSql = "DELETE FROM DepositDetails WHERE DepositTransactionID = "
                ' Detail rows are deleted before their Deposit row, and AP details before their AP
                ' transaction, so no child row is left referring to a removed parent. Each
                ' statement is sent by its own gf_ExecuteQuery call.
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("DepositTransactionID").Value.ToString & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("DepositTransactionID").Value.ToString & "}'"
                End Select
                gf_ExecuteQuery(lsSql)
                lsSql = "DELETE FROM Deposit WHERE DepositTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("DepositTransactionID").Value.ToString & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("DepositTransactionID").Value.ToString & "}'"
                End Select
                gf_ExecuteQuery(lsSql)
                lsSql = "DELETE FROM APTransactionDetails WHERE APTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString & "}'"
                End Select
                gf_ExecuteQuery(lsSql)
                lsSql = "DELETE FROM APTransactionTable WHERE APTransactionID = "
                Select Case UCase(gs_DataProvider)
                    Case "JET"
                        lsSql = lsSql & " {guid {" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString & "}}"
                    Case Else
                        lsSql = lsSql & " '{" & gridPreviousDeposits.Selected.Rows(lICounter).Cells("APTransactionID").Value.ToString & "}'"
                End Select
                gf_ExecuteQuery(lsSql)

                ' Log fields are joined by a separator of ~, Chr(246), ~, and the account written
                ' is the bank account combo's current value.
                WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Make Deposits~" & Chr(246) & "~" & "Delete" & "~" & Chr(246) & "~" & "Account " & " : " & cmbBankAccount.Value)
                ' The grid row is removed last, after its database rows are gone.
                gridPreviousDeposits.Selected.Rows(lICounter).Delete()
            Next
        End If
    End Sub


    ''' <summary>
    ''' Fills the bank account combo through the shared helper, then the grid's account, depositor
    ''' and pay-method dropdowns.
    ''' </summary>
    Private Sub fp_FillCombbos()
        gp_fillDepositAccountCombo(cmbBankAccount)
        fp_fillAccountComboGrid()
        fp_fillDepositorCombo()
        fp_fillPayMethodCombo()
    End Sub

    ''' <summary>
    ''' Turns a pay-method text chosen in the grid back into its stored code, for example Money
    ''' Order gives "9" and Wire Transfer gives "14". The label at index 21 of gs_Company_CusLabels
    ''' gives "1", and that label with an E- prefix gives "13". Cases are tested in order so the
    ''' first match wins, and any unlisted text returns DBNull.Value.
    ''' </summary>
    Private Function ff_ReturnPayValue(ByVal lsPayMethod As String) As Object
        Select Case lsPayMethod
            Case gs_Company_CusLabels(21)
                Return "1"
            Case "Cash"
                Return "2"
            Case "Credit Card"
                Return "7"
            Case "EFT"
                Return "8"
            Case "Money Order"
                Return "9"
            Case "Other"
                Return "5"
            Case "PayPal"
                Return "12"
            Case "E-" & gs_Company_CusLabels(21)
                Return "13"
            Case "Wire Transfer"
                Return "14"
            Case Else
                Return DBNull.Value
        End Select

    End Function
    ''' <summary>
    ''' Builds a one-column table of the nine method texts, with exactly the wording
    ''' ff_ReturnPayValue accepts, so every entry maps to a code; the first entry is preselected
    ''' when the list has rows.
    ''' </summary>
    Private Sub fp_fillPayMethodCombo()
        Try
            Dim lDRow As DataRow
            Dim lDtab As DataTable
            lDtab = New DataTable
            lDtab.Columns.Add("Method", GetType(String))

            lDRow = lDtab.NewRow()
            lDRow("Method") = gs_Company_CusLabels(21)
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "Cash"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "Credit Card"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "EFT"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "Money Order"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "Other"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "PayPal"
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "E-" & gs_Company_CusLabels(21)
            lDtab.Rows.Add(lDRow)

            lDRow = lDtab.NewRow()
            lDRow("Method") = "Wire Transfer"
            lDtab.Rows.Add(lDRow)


            cmbGridPayMethod.DataSource = lDtab
            If cmbGridPayMethod.Rows.Count > 0 Then cmbGridPayMethod.SelectedRow = cmbGridPayMethod.Rows(0)
        Catch ex As Exception
        End Try
    End Sub


End Class
