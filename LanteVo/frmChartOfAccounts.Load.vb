' Loads, secures, edits and closes the chart-of-accounts form, and builds the account data it
' shows. Load runs the security check first and closes the form when reading is not allowed, then
' sets up row defaults, the binding manager and a Find search over a merged copy of the grid's
' tables. Closing saves window, toolbar and grid layout under the "BQ2013" key and the form name.
' fp_CalculateLevel fills each row's Level column, and its maximum must then be passed to
' fp_CreateHierarchicalDataSet. fp_Edit uses ff_GetAllChildNodes to keep an account and its
' descendants out of its own parent list.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports BQGlobalOperations2013.BQGlobal
Imports BQGlobalADOOperations2013.BQGlobalADO
Imports Infragistics.Win.UltraWinGrid.ColumnStyle

Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

#Region "Form Level Variables"

	'Stores the ID of the last Account that was being viewed or edited


    '////// Security Permissions

    'This is being used by the ActivityTracking Methods.It becomes True if the Form is dirty.
	'This object will contain the Find portion of this form
#End Region

	''' <summary>
	''' Sets the five fb permission flags and the matching toolbar tools. The user "SUPERVISOR"
	''' (compared trimmed and upper-cased) or disabled security gets every flag, and the toolbar
	''' tools are left as they are. Otherwise gi_ChartOfAccounts index 1 controls update (Save and
	''' Edit), 2 add new, 3 delete and 4 print.
	''' </summary>
	Private Sub fp_SetCoASecurity()

        If gs_UserID.Trim.ToUpper = "SUPERVISOR" Or gb_SecurityOn = False Then
            fbAllowRead = True
            fbAllowAddNew = True
            fbAllowUpdate = True
            fbAllowDelete = True
            fbAllowPrint = True
        Else
            ' Either flag at zero denies access. The message is shown here and the exception is
            ' thrown before the other flags are set; Load swallows it and closes the form because
            ' fbAllowRead is False.
            If gi_MainSec(45) = 0 Or gi_ChartOfAccounts(0) = 0 Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                fbAllowRead = False
                Throw New CustomException
            Else
                fbAllowRead = True
            End If
            If gi_ChartOfAccounts(1) = 0 Then
                fbAllowUpdate = False
                TB.Tools("kSave").SharedProps.Enabled = False
				TB.Tools("kEdit").SharedProps.Enabled = False
			Else
                fbAllowUpdate = True
                TB.Tools("kSave").SharedProps.Enabled = True
				TB.Tools("kEdit").SharedProps.Enabled = True
			End If
            If gi_ChartOfAccounts(2) = 0 Then
                TB.Tools("kTBNew").SharedProps.Enabled = False
                fbAllowAddNew = False
			Else
                fbAllowAddNew = True
                TB.Tools("kTBNew").SharedProps.Enabled = True
			End If
            If gi_ChartOfAccounts(3) = 0 Then
                fbAllowDelete = False
                TB.Tools("kDelete").SharedProps.Enabled = False
			Else
                fbAllowDelete = True
                TB.Tools("kDelete").SharedProps.Enabled = True
			End If

            If gi_ChartOfAccounts(4) = 0 Then
                fbAllowPrint = False
                TB.Tools("kPrint").SharedProps.Enabled = False
			Else
                fbAllowPrint = True
                TB.Tools("kPrint").SharedProps.Enabled = True
			End If
		End If
		'** Hide Toolbars
		gp_HideToolBarTools(TB, False)

	End Sub

	''' <summary>
	''' ff_Close decides whether the form may close; a False result cancels the close.
	''' </summary>
	Private Sub frmChartOfAccounts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If Not ff_Close() Then e.Cancel = True
	End Sub

	Private Sub frmChartOfAccounts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
			' Any exception from the security check is swallowed on purpose, so the read flag
			' alone decides whether the form stays open.
			Try
				fp_SetCoASecurity()
			Catch ex As Exception
			End Try
			' Closing here ends Load before any binding or Find setup runs.
			If fbAllowRead = False Then Me.Close() : Exit Sub
   
            ' New AccountList rows start with 0 in these three columns instead of DBNull.
            dsAccList.Tables("AccountList").Columns("IsInActive").DefaultValue = 0
            dsAccList.Tables("AccountList").Columns("MYOBLinkID").DefaultValue = 0
            dsAccList.Tables("AccountList").Columns("OpenBalance").DefaultValue = 0

            ' The CurrencyManager for AccountList is the shared position tracker the form's bound
            ' controls move with.
            curMgr = CType(BindingContext.Item(dsAccList.Tables("AccountList")), CurrencyManager)

            TB.Tools("kSave").SharedProps.Visible = False
            TB.Tools("kCancel").SharedProps.Visible = False
            TB.Tools("kBack").SharedProps.Visible = False

            'Start Tracking Usage
            If Not objBQInstrumentGlobal Is Nothing Then
                objBQInstrumentGlobal.StartUsageTrack(Me.Name)
            End If

            'Set Dirty Bit to False
            fb_DirtyBit = False

            Dim dtAccList As DataTable
            Dim i As Integer
            If Not (gridChartOfAccounts.DataSource Is Nothing) Then
                ' The DataSource must be a DataSet, or the cast throws and the outer Catch shows
                ' the message. If the grid has no DataSource, dtAccList stays Nothing and is
                ' passed to Find as it is. Merge adds any columns the copy lacks, so Find sees the
                ' union of all the tables.
                For i = 0 To CType(gridChartOfAccounts.DataSource, DataSet).Tables.Count - 1
                    ' The first table is copied, so the later tables are merged into Find's own
                    ' list and not into the grid's first band.
                    If dtAccList Is Nothing Then
                        dtAccList = CType(gridChartOfAccounts.DataSource, DataSet).Tables.Item(i).Copy()
                    Else
                        dtAccList.Merge(CType(gridChartOfAccounts.DataSource, DataSet).Tables.Item(i))
                    End If
                Next
            End If

            ' Find is given the form's controls, the first toolbar, its kSearch text box, the
            ' merged table, the grid and the AccountID and AccountName columns.
            _objFind = New Find(Me.Controls, TB.Toolbars(0), CType(TB.Toolbars(0).Tools("kSearch"), Infragistics.Win.UltraWinToolbars.TextBoxTool), dtAccList, Me.gridChartOfAccounts, True, New String() {"AccountID", "AccountName"})

        Catch eventArgsException As Exception
            MessageBox.Show(eventArgsException.Message)
        End Try


    End Sub

	Private Sub frmChartOfAccounts_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' On Error Resume Next lets every later save step run even if one fails, so Dispose is
		' still reached.
		On Error Resume Next
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' A minimized window is restored first, so the saved position and size are those of the
		' normal window.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Me.WindowState = System.Windows.Forms.FormWindowState.Normal

		If Me.WindowState <> System.Windows.Forms.FormWindowState.Maximized Then
			gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
			gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
			gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
			gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
			' State "0" goes with the stored bounds; "2" marks a maximized window, whose bounds
			' are not saved.
			gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
		ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then 
			gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
		End If

		'Save the Toolbar Location
		gf_SaveRegSetting("BQ2013", Me.Name, "DockedPosition", TB.Toolbars(0).DockedPosition)

		' The checked state of the Autofit and Best Fit buttons is saved under AFC and BFC.
		gf_SaveRegSetting("BQ2013", Me.Name, "AFC", CType(TB.Tools("kAutofit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
		gf_SaveRegSetting("BQ2013", Me.Name, "BFC", CType(TB.Tools("kBestFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)

		'Specify Settings for the Column Widths.
		gp_RegistrySetColWidths(Me, gridChartOfAccounts, gridChartOfAccounts.DisplayLayout.Bands(0).Columns.Count)
		'Specify Settings for the Column Positions.
		gp_RegistrySetColPos(Me, gridChartOfAccounts, gridChartOfAccounts.DisplayLayout.Bands(0).Columns.Count)
		' Column widths and positions are saved for band 0 only, using its column count.
		gp_RegistrySetRowHeight(Me, gridChartOfAccounts)
		'Save the Sort on the Grid
		SaveGridSort(gridChartOfAccounts, Me.Name, "RECORDSORT", "RECORDSOURCE", "AccountID")

		'End Tracking Usage
		If Not objBQInstrumentGlobal Is Nothing Then
			objBQInstrumentGlobal.EndUsageTrack(Me.Name)
		End If

		Me.Dispose()
	End Sub

	''' <summary>
	''' Shows the active grid row on the details tab in read-only mode, with Edit and Save following
	''' the update permission. It returns at once for an empty grid. When rows exist, it reads the
	''' AccountID of ActiveRow.
	''' </summary>
	Private Sub fp_ShowSelectedRowDetails()
		Dim ls_AccountID As String = String.Empty

		If gridChartOfAccounts.Rows.Count = 0 Then Exit Sub

		TabChartOfAccounts.Tabs(1).Selected = True
		TB.Tools("kEdit").SharedProps.Enabled = fbAllowUpdate

		TB.Tools("kSave").SharedProps.Enabled = fbAllowUpdate
        
		ls_AccountID = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value)
		fp_DisplayRecord(ls_AccountID)
		'Since we are coming back from the Edit state we will explicitly set to ReadOnly
		fp_SetControlsReadOnly(True)
	End Sub

	' This function Calculates Levels of grouping for each of the Parent Records.
	Private Function fp_CalculateLevel(ByVal pDataTable As DataTable) As Integer
		' Highest Level found over all rows; it becomes the function result.
		Dim llMaxLevel As Integer = 0
		Dim llLevel As Integer
		
		' Each row's level is the number of parent links above it. For example, C with parent B,
		' and B with parent A whose parent is null, gives A=0, B=1 and C=2, and the function
		' returns 2.
		For Each lDR As DataRow In pDataTable.Rows
			'initialise Level
			llLevel = 0

            Dim lsParent As String = CStr(IIf(lDR("ParentAccountID").Equals(DBNull.Value) = True, "", lDR("ParentAccountID")))
            While lsParent <> ""
                'This is required because the AccountID is System.Decimal.
                'Select Statement fails when parentAccountID is 0.In Connection with the Orphan Record.
                Dim rowList(0) As Object
                Dim dRows() As DataRow
                rowList(0) = lsParent
                dRows = pDataTable.Select("AccountID ='" + lsParent.ToString + "'")
                If dRows Is Nothing Then
                    lsParent = "0"

                Else
                    ' When a parent ID is not in the table, the row is skipped: its Level column
                    ' is not written and it does not count toward the maximum.
                    If dRows.Length = 0 Then
                        GoTo MoveNext
                    Else

                        lsParent = CStr(IIf(dRows(0)("ParentAccountID").Equals(DBNull.Value) = True, "", dRows(0)("ParentAccountID")))
                        llLevel = llLevel + 1
                    End If
                End If
            End While
            lDR("Level") = llLevel
            If llLevel > llMaxLevel Then
                llMaxLevel = llLevel
            End If
MoveNext:
        Next
        fp_CalculateLevel = llMaxLevel
    End Function
    ''' <summary>
    ''' Builds tables Level0 to Level pHighestLevel from the rows of each Level, each keyed on
    ''' AccountID. A relation named after the child table links each level's ParentAccountID to the
    ''' AccountID of the level above. For example, a maximum of 2 gives tables Level0, Level1 and
    ''' Level2 and relations Level1 and Level2.
    ''' </summary>
    Private Function fp_CreateHierarchicalDataSet(ByVal pDataTable As DataTable, ByVal pHighestLevel As Integer) As DataSet
        Dim lDS As New DataSet("HierarchicalDataSet")
        Dim llLoop As Integer
        'Create the Hierarchical DataSet
        For llLoop = 0 To pHighestLevel
            Dim lRows() As DataRow
            lRows = pDataTable.Select("Level=" + llLoop.ToString)
            If lRows Is Nothing Then

                'No row exists for this level
            Else
                Dim lDT As New DataTable
                'Define the Schema of the DataTable and set the PrimaryField of the DataTable
                Dim lCHPK(0) As DataColumn
                ' Clone copies the schema only; the rows are copied column by column below.
                lDT = pDataTable.Clone
                lDT.TableName = ("Level" + llLoop.ToString)
                For Each llDR As DataRow In lRows
                    'Create a Row for the new DataTable
                    Dim lNewRow As DataRow
                    lNewRow = lDT.NewRow
                    For Each llDC As DataColumn In pDataTable.Columns

                        lNewRow(llDC.ColumnName) = llDR(llDC.ColumnName)
                    Next
                    lDT.Rows.Add(lNewRow)
                Next

                lCHPK(0) = lDT.Columns("AccountID")
                ' Setting the key requires AccountIDs to be unique within a level.
                lDT.PrimaryKey = lCHPK

                'Add the DataTable to the DataSet

                lDS.Tables.Add(lDT)

                ' Level0 is the root band and has no parent relation. Each lower level's rows have
                ' parents exactly one level up, as set by fp_CalculateLevel, so the relation's
                ' constraint finds every parent.
                If llLoop >= 1 Then
                    Dim lRelation As DataRelation

                    Dim Rel_ColName As String
                    Dim Par_ColName As String


                    Dim lillevel As Integer
                    lillevel = llLoop - 1
                    Rel_ColName = "Level" + (llLoop).ToString
                    Par_ColName = "Level" + lillevel.ToString

                    lRelation = New DataRelation(Rel_ColName, lDS.Tables(Par_ColName).Columns("AccountID"), lDS.Tables(Rel_ColName).Columns("ParentAccountID"))
                    lDS.Relations.Add(lRelation)


                End If

            End If

        Next

        fp_CreateHierarchicalDataSet = lDS
    End Function

	''' <summary>
	''' Opens the journal register for the active grid row when its account type is in the list
	''' below. It returns True when the register opens and also when the inactive message is shown.
	''' It returns False for the four tax accounts, for other account types, and when there is no
	''' active row.
	''' </summary>
	Private Function fp_OpenRegister() As Boolean
		Dim LsAcName As String = ""
		Dim lsAcID As String = ""
		Dim pAccountNo As String = ""
		Dim lL As Double

		If Not (gridChartOfAccounts.ActiveRow Is Nothing) Then
			pAccountNo = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value)
			LsAcName = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountTypeName").Value)
			lsAcID = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountTypeID").Value)
			' The values are read with CStr and CDbl, so a DBNull in these cells raises an error.
			lL = CDbl(gridChartOfAccounts.ActiveRow.Cells("Balance").Value)
		Else
			GoTo ExitFunction
		End If

		Select Case lsAcID
			'RECEIVABLE,BANK,ACCOUNTS PAYABLE,CURRENT LIABILITY,CREDIT CARD Are Account Types where All Accounts will be Showing Opening Balance on the Register
			Case "0", "1", "2", "4", "5", "7", "9", "11", "12", "13"
				' Concatenating "" turns DBNull into an empty string, so only a stored -1 counts
				' as inactive.
				If (gridChartOfAccounts.ActiveRow.Cells("IsInActive").Value & "") = "-1" Then
					MessageBox.Show("You cannot open a Register for an account that is set to Inactive", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					fp_OpenRegister = True

					GoTo ExitFunction
				Else
					Select Case pAccountNo
						Case cMainExpenseTax, cMainServiceTax, cServiceTax, cExpenseTax
							fp_OpenRegister = False
						Case Else
							gf_OpenJournal((LsAcName), (pAccountNo))
							fp_OpenRegister = True
					End Select
				End If
		End Select
ExitFunction:
	End Function
    Private Sub fp_EnableDisableControl(ByVal pAccountTypeID As Object)
    End Sub
    ''' <summary>
    ''' Puts the details tab into edit mode for pAccountID, or for the active grid row when no ID is
    ''' given, and returns when neither exists. fp_SetControlsReadOnly(False) unlocks the fields,
    ''' and the account number is locked again right after. fs_PreviousAccountID keeps the trimmed
    ''' number shown on screen.
    ''' </summary>
    Friend Sub fp_Edit(Optional ByVal pAccountID As String = "")

        If pAccountID = "" Then

            If Not (gridChartOfAccounts.ActiveRow Is Nothing) Then
                pAccountID = CStr(gridChartOfAccounts.ActiveRow.Cells("AccountID").Value)
            End If
        End If

        If pAccountID = "" Then Exit Sub


        TabChartOfAccounts.Tabs(1).Selected = True

        cmbAccountType.SelectedRow = Nothing
        fp_DisplayRecord(pAccountID)
        TB.Tools("kSave").SharedProps.Enabled = fbAllowUpdate
        fp_SetControlsReadOnly(False)
        Me.Text = "Chart of Accounts [Edit]"
        fs_PreviousAccountID = "" : fs_PreviousAccountID = txtAccountNo.Text.Trim

        txtAccountNo.ReadOnly = True

        ' An active row with no parent starts with an empty sub-account choice.
        If Not gridChartOfAccounts.ActiveRow Is Nothing AndAlso gridChartOfAccounts.ActiveRow.Cells("ParentAccountID").Value Is DBNull.Value Then
            cmbSubAccount.Value = Nothing
        End If

        ' Parent candidates are accounts of the same type, excluding this account and all its
        ' descendants, so an account cannot sit under itself. For example, editing 100 whose
        ' descendants are 110 and 111 gives (AccountID <> '100' AND AccountID NOT IN ('110','111')
        ' AND AccountTypeName ='<type>').
        Dim lDV As New DataView(dsAccList.Tables("SubAccount"))
        If Not cmbAccountType.ActiveRow Is Nothing Then

            Dim lsAllParentStr As String = ff_GetAllChildNodes(txtAccountNo.Text.Trim)
            ' With no descendants, or when the lookup failed and returned Nothing (which equals ""
            ' in VB), '' keeps the NOT IN list valid syntax.
            If lsAllParentStr = "" Then lsAllParentStr = "''"
            Dim lsAccountType As String
            Dim lsFilter As String

            lsAccountType = CStr(cmbAccountType.ActiveRow.Cells("AccountTypeName").Value)

            lsFilter = lsFilter + " (AccountID <> '" & Replace(txtAccountNo.Text.Trim, "'", "''") & "'"
            lsFilter = lsFilter + " AND   AccountID NOT IN (" & lsAllParentStr & ")"
            lsFilter = lsFilter + " AND AccountTypeName ='" & Replace(lsAccountType, "'", "''") & "')"

            lDV.RowFilter = lsFilter
            lDV.Sort = "AccountTypeName"
            lDV.RowStateFilter = DataViewRowState.CurrentRows
            cmbSubAccount.DataSource = lDV
            'LRe-set the Main/Sub Accounts
            If Not gridChartOfAccounts.ActiveRow Is Nothing Then
				cmbSubAccount.Value = gridChartOfAccounts.ActiveRow.Cells("ParentAccountID").Value

				' System-type accounts keep Change disabled and the active checkbox locked, even
				' though edit mode unlocked it.
				If gridChartOfAccounts.ActiveRow.Cells("IsSystemType").Text = "-1" Then
					TB.Tools("kChange").SharedProps.Enabled = False
                    chkIsActive.Enabled = False
                End If
            End If

            ' FormatCurrency's second argument is the number of decimal places, taken from
            ' CurrencyFormat.
            txtOpeningBalance.Text = FormatCurrency(0, CInt(CurrencyFormat))


        End If
		' Cleared after all the field changes above, so edit mode starts with no unsaved changes.
		fb_DirtyBit = False
	End Sub
    'This Function Gets all the Child Nodes of the Node in a Comma Delimited list
    Function ff_GetAllChildNodes(ByVal pSelectedAccID As String) As String
        Dim lsRetVal As String = String.Empty
        Dim lDR As OleDb.OleDbDataReader = Nothing
        Dim lCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand()
        lCmd.Connection = cnGlobal
        Dim lsSearchParent As String = pSelectedAccID.Trim
        Dim lsChildString As New System.Text.StringBuilder
        Dim llCTR As Integer = 1
        Dim lalChildList As New ArrayList
        lalChildList.Add(lsSearchParent)

        Try
            While lalChildList.Count >= llCTR
                lsRetVal = "SELECT AccountID from AccountList WHERE ParentAccountID = ?;"
                lCmd.CommandText = lsRetVal
                lCmd.Parameters.Clear()
                ' The ID is passed as a positional OleDb parameter, so its value needs no quoting
                ' here.
                lCmd.Parameters.AddWithValue("@ParentAccountID", CStr(lalChildList(llCTR - 1) & ""))
                lDR = lCmd.ExecuteReader
                While lDR.Read
                    lalChildList.Add(lDR("AccountID"))
                    ' Quotes inside IDs are doubled, so the list can be placed straight into a
                    ' DataView filter.
                    lsChildString.Append("'" & Replace(lDR("AccountID") & "", "'", "''") & "',")
                End While
                llCTR += 1
                ' Each reader is closed before the next query runs on the same command and
                ' connection.
                lDR.Close()
            End While
            If Not lsChildString.Length = 0 Then
                ' Removes the trailing comma.
                lsChildString = lsChildString.Remove(lsChildString.Length - 1, 1)
            End If

            ff_GetAllChildNodes = lsChildString.ToString
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            If Not lDR Is Nothing Then
                If Not lDR.IsClosed Then lDR.Close()
            End If
            lCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' True locks every detail field. False always unlocks the balance date, account number,
    ''' opening balance and active checkbox. Name, type, sub-account and memo are unlocked when
    ''' there is no active row, or when the active row is not a system type and the form is not in
    ''' new mode; otherwise they keep their current state.
    ''' </summary>
    Private Sub fp_SetControlsReadOnly(ByVal pFlag As Boolean)
        If pFlag = True Then
            cmbAccountType.ReadOnly = True
            cmbSubAccount.ReadOnly = True
            cmbBalanceDate.ReadOnly = True
            txtAccountNo.ReadOnly = True
            txtAccountName.ReadOnly = True
            txtOpeningBalance.ReadOnly = True
            txtMemo.ReadOnly = True
            chkIsActive.Enabled = False
        Else
            cmbBalanceDate.ReadOnly = False
            txtAccountNo.ReadOnly = False
            If Not gridChartOfAccounts.ActiveRow Is Nothing Then
                If CObj(gridChartOfAccounts.ActiveRow.Cells("IsSystemType").Value & "") <> "-1" And Not fb_IsNewMode Then
                    txtAccountName.ReadOnly = False
                    cmbAccountType.ReadOnly = False
                    cmbSubAccount.ReadOnly = False
                    txtMemo.ReadOnly = False
                End If
            Else
                txtAccountName.ReadOnly = False
                cmbAccountType.ReadOnly = False
                cmbSubAccount.ReadOnly = False
                txtMemo.ReadOnly = False
            End If
            txtOpeningBalance.ReadOnly = False
            chkIsActive.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Finds the account-type combo row whose AccountTypeID text equals the given value, by a
    ''' linear scan of the rows. It returns Nothing for a null or empty ID or when no row matches.
    ''' </summary>
    Private Function GetAccountTypeRow(ByVal pAccountTypeID As String) As Infragistics.Win.UltraWinGrid.UltraGridRow
        If String.IsNullOrEmpty(pAccountTypeID) Then Return Nothing

        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

        Select Case pAccountTypeID
            Case ""
            Case Else
                Dim sValue As String = pAccountTypeID

                For Each row In cmbAccountType.Rows
                    If row.Cells("AccountTypeID").Value.ToString() = sValue Then
                        Return row
                    End If
                Next
        End Select

    End Function

#Region "Private and Friend Variables"

#End Region
End Class
