' Lets the user pick one or more client records in a grid and fold them into a single surviving
' client chosen from a drop-down, rewriting every dependent table inside one transaction. On load
' the grid and combo are filled from the same query, and only clients the user may see are shown.
' The toolbar's OK button runs the merge: validation, then removal of bad selections, then
' confirmation, then the batched SQL updates, then commit. Window placement, auto-fit and toolbar
' dock are written to the registry on close and read back on load. ClientsMerged tells the caller
' afterwards whether a merge was committed.
Imports CrystalDecisions.CrystalReports.Engine
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Microsoft.VisualBasic.ControlChars
Imports System.Text

Public Class frmClientMerge
    ''' <summary>
    ''' Set to True only after the merge transaction commits, and reset to False when the merge
    ''' throws; a caller can read ClientsMerged once the form closes.
    ''' </summary>
    Private m_ClientsMerged As Boolean
    Public Property ClientsMerged() As Boolean
        Get
            Return m_ClientsMerged
        End Get
        Set(ByVal Value As Boolean)
            m_ClientsMerged = Value
        End Set
    End Property
    Private _objFind As Find

    Private Sub frmClientMerge_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            With Me
                ' Size and position are stored only for a normal window, so a maximized or
                ' minimized form never overwrites the last restorable bounds; a maximized form
                ' records only State "2", and a minimized one records no state at all.
                If .WindowState = FormWindowState.Normal Then
                    gf_SaveRegSetting("BQ2013", .Name, "Top", .Top) 'Frmtop
                    gf_SaveRegSetting("BQ2013", .Name, "Height", .Height)
                    gf_SaveRegSetting("BQ2013", .Name, "Width", .Width)
                    gf_SaveRegSetting("BQ2013", .Name, "Left", .Left) 'FrmLeft
                    gf_SaveRegSetting("BQ2013", .Name, "State", "0")
                ElseIf .WindowState = FormWindowState.Maximized Then
                    gf_SaveRegSetting("BQ2013", .Name, "State", "2")
                End If
                ' Errors here are swallowed so that a failed registry write never blocks the form
                ' from closing.
                gf_SaveRegSetting("BQ2013", .Name, "AFC", CType(.TBMerge.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
                gf_SaveRegSetting("BQ2013", .Name, "DockedPosition", .TBMerge.Toolbars(0).DockedPosition)
            End With
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Private Sub frmClientMerge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '...Hide unused menu items and toolbar buttons.
            gp_HideToolBarTools(TBMerge, False)
            CType(TBMerge.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = CType(gf_GetRegSetting("BQ2013", Me.Name, "AFC", CStr(False)), Boolean) 'True/False
            ' Only the stored value "1" moves the toolbar to the bottom; any other value leaves
            ' the designer's dock position.
            If gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "1" Then TBMerge.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom

            '...Format form.
            gp_SetFormPosition(Me, 0, 0, False, True)
            Me.BackColor = gc_FormColor

            '...Customizing labels.
            Me.Text = Me.Text.Replace("Client", gs_Client_CusLabels(0))
            Me.GroupBox1.Text = Me.GroupBox1.Text.Replace("Client", gs_Client_CusLabels(0))
            Me.lblMergeFrom.Text = Me.lblMergeFrom.Text.Replace("Client", gs_Client_CusLabels(0))
            Me.lblMergeInto.Text = Me.lblMergeInto.Text.Replace("Client", gs_Client_CusLabels(0))

            Call subFillDataElements()
            If gb_SecurityOn Then
                If gs_UserID.ToUpper <> "SUPERVISOR" Then
                    ' Non-supervisors whose client right (index 1) is 0 see the lists but cannot
                    ' use the merge controls.
                    If gi_ClientSec(1) = 0 Then Me.GroupBox1.Enabled = False
                End If
            End If
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Private Sub subFillDataElements()
        Dim dbrow As DataRow
        Dim sSQLString As String, bWhtRad As Boolean
        Dim dtClients As DataTable
        Dim dtView As DataView
        Try

            '...Determine which clients the user can see.
            If gvi_NumOfPaidUsers < 5 Then
                bWhtRad = True
            ElseIf gi_ProjectSec(14) = 1 Then
                bWhtRad = True
            Else
                bWhtRad = False
            End If

            sSQLString = "SELECT Client.ClientID AS ID, ClientCompany AS Company, "

            If gs_DataProvider.ToUpper = "JET" Then
                ' Jet has no ISNULL, so iif is used; a missing first name then adds no space,
                ' while the other branch always puts a space between the two parts.
                sSQLString = sSQLString + "(iif(NOT ClientFName IS NULL,ClientFName + ' ','') + iif(NOT ClientLName IS NULL,ClientLName ,'')) AS Name,"
            Else
                sSQLString = sSQLString + "(ISNULL(ClientFName,'')  + ' ' +ISNULL(ClientLName,'') ) AS Name,"
            End If

            sSQLString = sSQLString & "QBLinkID,MYOBLinkID,PTLinkID,Status "
            sSQLString = sSQLString & "FROM Client "
            ' Limits the list to clients owning at least one project assigned to this user through
            ' EmployeeControl rows of ControlType 1; DISTINCT stops a client with several such
            ' projects from appearing twice.
            If bWhtRad = False And gb_SecurityOn = True And gs_UserID.ToUpper <> "SUPERVISOR" Then
                sSQLString = sSQLString & "INNER JOIN (SELECT DISTINCT CLIENTID FROM Project INNER JOIN "
                sSQLString = sSQLString & "(SELECT ControlID FROM EmployeeControl WHERE ControlType =1 AND "
                ' Doubling single quotes keeps a user ID such as O'Neil from ending the SQL
                ' literal early.
                sSQLString = sSQLString & "EmployeeControl.EmployeeID = '" & gs_UserID.Replace("'", "''") & "') EC2 "
                sSQLString = sSQLString & "ON Project.ProjectID = EC2.ControlID) EC "
                sSQLString = sSQLString & "ON Client.ClientID = EC.ClientID "
            End If
            sSQLString = sSQLString & "ORDER BY Client.ClientID"

            gridClients.DataSource = gf_GetDataTable(sSQLString, cnGlobal)

            dtClients = New DataTable()
            ' The combo works on a copy, so the blank row and the status filter added below never
            ' reach the grid or the Find object, which both use the original table.
            dtClients = CType(Me.gridClients.DataSource, DataTable).Copy()
            dbrow = dtClients.NewRow()
            dbrow("ID") = "" 'Empty
            ' The blank row is marked "active" so it survives the Inactive filter and becomes the
            ' combo's empty first choice.
            dbrow("Status") = "active"
            dtClients.Rows.InsertAt(dbrow, 0)

            dtView = dtClients.DefaultView
            ' Inactive clients can still be picked as merge sources in the grid, but never as the
            ' target.
            dtView.RowFilter = "Status <> 'Inactive'"

            Me.cmbMergeClient.DataSource = dtView
            Me.cmbMergeClient.ValueMember = "ID"
            If ((Me.cmbMergeClient.Rows.Count > 0)) Then
                ' Row 0 is the blank row, so the combo starts with no target chosen, and the merge
                ' check on an empty Value applies until the user picks one.
                Me.cmbMergeClient.Text = Me.cmbMergeClient.Rows(0).Cells(0).Text
            End If

            'Call the Find class to handle all search routines
            _objFind = New Find(Me.Controls, Me.TBMerge.Toolbars(0), _
                                                    CType(Me.TBMerge.Toolbars(0).Tools("kSearch"), TextBoxTool), _
                                                        CType(Me.gridClients.DataSource, DataTable), Me.gridClients, True, _
                                                                                                {"ID", "Company", "Name"})

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub cmbMergeClient_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbMergeClient.InitializeLayout
        ' Errors are ignored so that a missing column does not stop the other columns from being
        ' hidden.
        On Error Resume Next

        With cmbMergeClient.DisplayLayout.Bands(0)
            .Columns.Item("QBLinkID").Hidden = True
            .Columns.Item("MYOBLinkID").Hidden = True
            .Columns.Item("PTLinkID").Hidden = True
            .Columns.Item("Status").Hidden = True
        End With

        Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)
        cmbMergeClient.DisplayLayout.Override.HeaderAppearance.TextHAlign = HAlign.Left
    End Sub


    Private Sub gridClients_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridClients.InitializeLayout
        Dim objValueList As ValueList
        Dim objValueListItem As ValueListItem
        With gridClients.DisplayLayout.Bands(0)
            .Columns(0).Header.VisiblePosition = 0
            .Columns(0).Width = 100

            .Columns(1).Header.VisiblePosition = 1
            .Columns(1).Width = 100

            .Columns(2).Header.VisiblePosition = 2
            .Columns(2).Width = 200

            .Columns.Item("QBLinkID").Hidden = True
            .Columns.Item("MYOBLinkID").Hidden = True
            .Columns.Item("PTLinkID").Hidden = True
            .Columns.Item("Status").Hidden = True

            ' Linked is an unbound column; gridClients_InitializeRow fills it with "0" or "1" for
            ' each row.
            .Columns.Add("Linked")
            Try
                .Columns("Linked").Width = 20
                .Columns("Linked").Header.Caption = ""
                .Columns("Linked").ColumnChooserCaption = "Linked"
                .Columns("Linked").Header.ToolTipText = "Records Linked with Accounting Software"
                .Columns("Linked").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Columns("Linked").Hidden = False
                ' The layout can be initialised more than once, and the value list is added only
                ' the first time; later passes reuse the existing "Linked" list instead of adding
                ' a duplicate key.
                If e.Layout.ValueLists.Count = 0 Then
                    objValueList = e.Layout.ValueLists.Add("Linked")
                    objValueList.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture
                    ' Only the value 1 has an image, so linked rows show an icon and rows holding
                    ' "0" show nothing.
                    objValueListItem = objValueList.ValueListItems.Add(1)
                    objValueListItem.Appearance.Image = My.Resources.Linked16x16
                    objValueListItem.Appearance.ImageHAlign = HAlign.Center
                    .Columns("Linked").ValueList = objValueList
                Else
                    .Columns("Linked").ValueList = e.Layout.ValueLists("Linked")
                End If
            Catch ex As Exception
            End Try

        End With

        Call gp_SetGridlayout(e, False)

        sender.DisplayLayout.Override.ActiveRowAppearance.FontData.Bold = DefaultableBoolean.True
        gp_SetColorScheme(sender, True, False, True, True, 10, 0)

        'Set grid preferences
        GetRegistrySettings.gp_GetPreferences(Me.Name, Me.gridClients, System.Convert.ToInt16(Me.gridClients.DisplayLayout.Bands(0).Columns.Count), False, False)
    End Sub

    Private Sub txtClientID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Codes 39, 34 and 58 are the apostrophe, the double quote and the colon; together with ^
        ' % ; [ ] these characters are swallowed before they reach the box.
        If KeyAscii = 39 Or KeyAscii = 34 Or KeyAscii = 58 Or CStr(e.KeyChar) = "^" Or CStr(e.KeyChar) = "%" Or CStr(e.KeyChar) = ";" Or CStr(e.KeyChar) = "[" Or CStr(e.KeyChar) = "]" Then
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TBMerge_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TBMerge.ToolClick
        Dim iReturn As Short
        Select Case e.Tool.Key

            Case "kAutoFit"    'Auto fit grid columns
                If CType(TBMerge.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked Then
                    Me.gridClients.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                Else
                    Me.gridClients.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                End If

            Case "kHelp"
                gp_ShowHelp(825, Me)

            Case "kOK"
                iReturn = 0
                ' fp_MergeClients returns -1 when the user is sent back to fix or rethink the
                ' selection, so only then does the form stay open; success (1) closes it, and so
                ' does an exception, which falls through with the Short default of 0.
                iReturn = fp_MergeClients()
                If iReturn <> -1 Then Me.Close()

            Case "kCancel"
                Me.Close()

            Case "kGo", "kSearch"
                fp_FindRow(False)

        End Select
    End Sub

    Private Function fp_MergeClients() As Short
        Dim lTrans As OleDbTransaction = Nothing
        Try
            Dim sClientChosen, sClientIDList, sSQL As String
            Dim bFirstPass As Boolean
            Dim i As Integer
            Dim sTemp() As String
            Dim aryTableNames As ArrayList
            Dim queryResult As Integer

            ' Guard clauses run in order and each returns -1, which keeps the form open.
            If Me.gridClients.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select at least one " & gs_Client_CusLabels(0) & "(s) to be Merged", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return -1
            End If

            bFirstPass = True

            If Me.cmbMergeClient.SelectedRow Is Nothing OrElse Me.cmbMergeClient.Value = "" Then
                MessageBox.Show("Please select an existing " & gs_Client_CusLabels(0) & " from the list", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1
            End If

            ' Both checks deselect grid rows: the first drops the target itself, the second drops
            ' any linked rows the user declines. The count is therefore tested again afterwards.
            Call fp_CheckForInvalidSelection()

            Call fp_CheckForLinkedRecords()

            If Me.gridClients.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select at least one " & gs_Client_CusLabels(0) & "(s) to be Merged", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return -1
            End If

            If MessageBox.Show("Are you sure you want to Merge?", "Merge Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Return -1
            End If

            If bFirstPass Then
                sClientChosen = Me.cmbMergeClient.Value
            End If

            For i = 0 To Me.gridClients.Selected.Rows.Count - 1
                ' Each ID is wrapped in brackets and quotes; for example, selecting A1 and B'2
                ' gives '[A1]','[B''2]'. The WHERE clauses compare '[' + ClientID + ']' against
                ' this list, so matching is on the whole ID.
                sClientIDList = sClientIDList & "'[" & Me.gridClients.Selected.Rows(i).Cells(0).Text.Trim.Replace("'", "''") & "]'"
                If i < Me.gridClients.Selected.Rows.Count - 1 Then
                    sClientIDList = sClientIDList & ","
                End If
            Next

            gp_cnGlobal(True)
            ' All updates and deletes below share this transaction, so the merge either lands
            ' completely or is rolled back in the Catch.
            lTrans = cnGlobal.BeginTransaction
            aryTableNames = New ArrayList
            aryTableNames.Add("ClientContact")
            aryTableNames.Add("ClientGroupDetail")
            aryTableNames.Add("Payment")
            aryTableNames.Add("PaymentArchive")
            aryTableNames.Add("Project")
            aryTableNames.Add("PurchaseOrder")
            aryTableNames.Add("PurchaseOrderDetail")
            aryTableNames.Add("RetainerHistory")
            aryTableNames.Add("TransactionArchive")
            aryTableNames.Add("TransactionTable")

            For Each t As Object In aryTableNames
                ' Group memberships of the source clients are deleted rather than moved, so the
                ' target keeps only its own groups.
                If t = "ClientGroupDetail" Then
                    sSQL = "DELETE " & t & " WHERE '[' + ClientID + ']' IN (" & sClientIDList & ");"
                Else
                    sSQL = "UPDATE " & t & " SET ClientID='" & Replace(sClientChosen, "'", "''") & "' WHERE '[' + ClientID + ']' IN (" & sClientIDList & ");"
                End If
                gf_ExecuteQuery(sSQL, cnGlobal, lTrans)
            Next t

            ' Client rows are removed only after every dependent table has been repointed to the
            ' target.
            sSQL = "DELETE FROM Client  WHERE '[' + ClientID + ']' IN (" & sClientIDList & ");"
            gf_ExecuteQuery(sSQL, cnGlobal, lTrans)

            sTemp = sClientIDList.Split(CChar(","))
            For Each sID As String In sTemp
                ' The quote and bracket wrapping is stripped off to recover each source ID for its
                ' history record, which maps it to the target.
                gp_ChangeIDHistoryAddRecord(0, "Client", sID.Replace("'", "").Replace("[", "").Replace("]", ""), sClientChosen, gs_UserID)
            Next

            '...Merge ToDo list entries for merged client.
            sSQL = "SELECT MAX(TaskNumber) FROM ToDoTable WHERE '[' + LinkedRecordID + ']'='[" & Replace(sClientChosen, "'", "''") & "]' AND EntryType=2;"
            ' Source to-do tasks are shifted past the target's highest TaskNumber so the numbers
            ' stay unique; for example, if the target's max is 7, source tasks 1 and 2 become 8
            ' and 9.
            queryResult = Val(gf_ExecuteQuery(sSQL, cnGlobal, lTrans))
            sSQL = "UPDATE ToDoTable " & _
                        "SET LinkedRecordID = '" & Replace(sClientChosen, "'", "''") & "' ," & _
                        "TaskNumber = TaskNumber + " & queryResult & " " & _
                        "WHERE '[' + LinkedRecordID + ']' IN (" & sClientIDList & ") AND EntryType=2;"
            gf_ExecuteQuery(sSQL, cnGlobal, lTrans)

            '...Merge linked files for merged client.
            sSQL = "UPDATE LinkedFiles SET LinkedRecordID = '" & Replace(sClientChosen, "'", "''") & "' " & _
                "WHERE '[' + LinkedRecordID + ']' IN (" & sClientIDList & ") AND EntryType=4;"
            gf_ExecuteQuery(sSQL, cnGlobal, lTrans)
            lTrans.Commit()

            Me.ClientsMerged = True
            Return 1

        Catch ex As Exception
            ' Rollback runs only if the transaction was started; errors raised before
            ' BeginTransaction skip it.
            If lTrans IsNot Nothing Then lTrans.Rollback()
            gp_ExceptionHandler(ex, False, False)
            Me.ClientsMerged = False
        End Try
    End Function

    Private Sub fp_CheckForInvalidSelection()

        For X As Integer = 0 To Me.gridClients.Selected.Rows.Count - 1
            ' The grid's first cell is compared with the combo text, and only the first match is
            ' deselected; Exit For stops the loop before it walks the changed Selected collection.
            If Me.gridClients.Selected.Rows(X).Cells(0).Text.Trim = Me.cmbMergeClient.Text.Trim Then
                Me.gridClients.Selected.Rows(X).Selected = False
                MessageBox.Show("You cannot Merge " & gs_Client_CusLabels(0) & ": " & cmbMergeClient.Text.Trim & " into itself.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit For
            End If
        Next
    End Sub

    Private Sub fp_CheckForLinkedRecords()
        ' The loop runs backwards because deselecting a row removes it from Selected.Rows, and
        ' this way the indexes still to be visited do not move.
        For X As Integer = Me.gridClients.Selected.Rows.Count - 1 To 0 Step -1
            If Me.gridClients.Selected.Rows(X).Cells("Linked").Value = "1" Then
                ' The default button is No, so pressing Enter keeps a linked client out of the
                ' merge.
                If MessageBox.Show(gs_Client_CusLabels(0) & ": " & gridClients.Selected.Rows(X).Cells(0).Text.Trim & " is linked to an accounting software. Are you sure you want to merge it?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Me.gridClients.Selected.Rows(X).Selected = False
                End If
            End If
        Next

    End Sub

    Private Sub gridClients_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridClients.InitializeRow
        Try
            ' A row counts as linked when any of the three accounting link IDs is non-empty;
            ' errors are caught so that a row with bad values does not interrupt grid loading.
            If e.Row.Cells("QBLinkID").Value.ToString = "" And e.Row.Cells("PTLinkID").Value.ToString = "" And e.Row.Cells("MYOBLinkID").Value.ToString = "" Then
                e.Row.Cells("Linked").Value = "0" 'False
            Else
                e.Row.Cells("Linked").Value = "1" 'True
            End If
        Catch ex As Exception
            'Ignore errors from viewing lookup values
        End Try
    End Sub

    Private Function fp_FindRow(Optional ByVal MatchExact As Boolean = False) As Boolean
        With Me
            ' With an empty search box nothing is searched and the function returns False.
            If CStr(CType(.TBMerge.Tools("kSearch"), TextBoxTool).Text) <> "" Then
                ' The BeforeToolCloseup event is switched off while the cleaned text is written
                ' back into the search tool, then switched on again.
                .TBMerge.EventManager.SetEnabled(Infragistics.Win.UltraWinToolbars.ToolbarEventIds.BeforeToolCloseup, False)
                ' The #, currency symbol and % characters are stripped, so typed amounts or
                ' percentages are searched as bare text.
                CType(.TBMerge.Tools("kSearch"), TextBoxTool).Text = CType(CType(.TBMerge.Tools("kSearch"), TextBoxTool).Text, String).Trim.Replace("#", "").Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol, "").Replace("%", "")
                .TBMerge.EventManager.SetEnabled(Infragistics.Win.UltraWinToolbars.ToolbarEventIds.BeforeToolCloseup, True)
                ' The search runs over the ID, Company and Name columns, and the result of
                ' gp_FindRow is returned.
                fp_FindRow = gp_FindRow(.gridClients, CType(.TBMerge.Tools("kSearch"), TextBoxTool), "ID", "Company", "Name", "", "")
            End If
        End With
    End Function

End Class
