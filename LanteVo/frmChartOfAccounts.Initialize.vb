' Sets up a chart-of-accounts form: the constructor gives the designer's commands the shared
' connection, loads account types and a list of possible parent accounts into the combos, fills
' the grid and binds the detail controls, then applies saved grid layout and sort. Every table
' lives in the one dsAccList dataset, so the combos and the bindings read the tables these loaders
' fill. The AccountList table must be filled before fp_DataBinding runs, because each binding
' points at that table by name. The grid does not use AccountList; it gets its own joined and
' ordered table.
Partial Public Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

#Region " Defi "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        '-----------------------------------------------------------------------------------
        ' you can now Initialize objects and call functions right here
        cmdSelectChartOfAcc.Connection = cnGlobal
        cmdInsertChartOfAcc.Connection = cnGlobal
        cmdUpdateChartOfAcc.Connection = cnGlobal
        cmdDeleteChartOfAcc.Connection = cnGlobal
        '-----------------------------------------------------------------------------------

        fp_FillAccountTypesCombo()
        'Set the Opening Balance Data Table
        fdt_BSAccountBalance = gf_AccountBalanceDataTable()
        fp_PopulateGrid()
        fp_DataBinding()
        fp_GetRegSettings()
        fp_SetMaxlength()

        'Set Grid Preferences
        GetRegistrySettings.gp_GetPreferences(Me.Name, _
                     Me.gridChartOfAccounts, _
                     Me.gridChartOfAccounts.DisplayLayout.Bands(0).Columns.Count, False, False)

        'Set Proper Sorting of Grid base on Registry Settings
        If GetRegistrySettings.gf_GetRegSetting(Me.Name, "RECORDSOURCE", "RECORDSORT", _
                               "AccountID") <> "AccountID" Then
            ' The saved sort is applied only when it differs from the default "AccountID", since
            ' the default needs no re-sort.
            gp_SortFromRegistry(gridChartOfAccounts, Me.Name, "RECORDSOURCE", "RECORDSORT", "AccountID")
        End If

        ' Gives the toolbar tool keyed "kGo" its hover text.
        TB.Tools("kGo").SharedProps.ToolTipText = "Find Account"

    End Sub

    Private dsAccList As New DataSet
    Private fs_PreviousAccountID As String = String.Empty

    'Set the Default Rights
    Dim fbAllowRead As Boolean = True
    Dim fbAllowAddNew As Boolean = True
    Dim fbAllowUpdate As Boolean = True
    Dim fbAllowDelete As Boolean = True
    Dim fbAllowPrint As Boolean = True

    Dim fb_IsNewMode As Boolean = False
    Dim fb_DirtyBit As Boolean = False

    Dim fdt_BSAccountBalance As New DataTable

#End Region
#Region " Procedures and Function "
    Private Sub fp_FillAccountTypesCombo()

        Try

            Dim da_Adapter As OleDb.OleDbDataAdapter
            Dim ls_SQLString As String = String.Empty

            ls_SQLString = "SELECT * FROM AccountTypeList"
            ls_SQLString &= " ORDER BY "
            ' The shared ORDER BY text is written against AccountList, so it is upper-cased and
            ' that table name is swapped for the types table; for example, a clause such as
            ' "AccountList.AccountID" would become "ACCOUNTTYPELIST.ACCOUNTID".
            ls_SQLString &= gf_SetAccountOrderBy(False, False).ToUpper.Replace("ACCOUNTLIST", "ACCOUNTTYPELIST")

            da_Adapter = New OleDb.OleDbDataAdapter(ls_SQLString, cnGlobal)

            'Try to clear the AccountTypes Table
            If dsAccList.Tables("AccountTypes") IsNot Nothing Then
                ' Fill adds rows to an existing table, so clearing first stops a reload from
                ' stacking duplicate rows.
                dsAccList.Tables("AccountTypes").Clear()
            End If
            da_Adapter.Fill(dsAccList, "AccountTypes")

            ' Clearing DataSource first makes the combo rebind to the refilled table instead of
            ' keeping its old view.
            cmbAccountType.DataSource = Nothing
            cmbAccountType.DataSource = dsAccList.Tables("AccountTypes")

            'Set the Fields to Display
            cmbAccountType.DisplayMember = "AccountTypeName"
            cmbAccountType.ValueMember = "AccountTypeID"

            'Load the SubAccount Combo 
            ls_SQLString = "SELECT AccountID,AccountName,AccountTypeName,ParentAccountID "
            ' Every account is listed with its type name, so any account can be picked as a
            ' parent; the join drops accounts whose type is not found.
            ls_SQLString &= "FROM AccountTypeList INNER JOIN AccountList ON "
            ls_SQLString &= "AccountTypeList.AccountTypeID = AccountList.AccountTypeID;"

            ' The same adapter and connection are reused, and only the SELECT text is changed for
            ' the second fill.
            da_Adapter.SelectCommand.CommandText = ls_SQLString

            'Try to clear the SubAccount Table
            If dsAccList.Tables("SubAccount") IsNot Nothing Then
                dsAccList.Tables("SubAccount").Clear()
            End If
            da_Adapter.Fill(dsAccList, "SubAccount")

            cmbSubAccount.DataSource = Nothing
            cmbSubAccount.DataSource = dsAccList.Tables("SubAccount")

            'Set the Fields to Display
            cmbSubAccount.DisplayMember = "AccountName"
            cmbSubAccount.ValueMember = "AccountID"

        Catch Ex As Exception
            gp_ExceptionHandler(Ex, False, False)
        End Try

    End Sub

    Private Sub fp_PopulateGrid()

        Try

            'This is the code for Populating the Data Grid

            daChartOfAcc.SelectCommand = cmdSelectChartOfAcc
            ' This unfiltered AccountList table is what the detail controls bind to, apart from
            ' what the grid shows.
            cmdSelectChartOfAcc.CommandText = "SELECT * FROM AccountList"

            'Try to Clear the AccountList Table
            If dsAccList.Tables("AccountList") IsNot Nothing Then
                dsAccList.Tables("AccountList").Clear()
            End If

            daChartOfAcc.Fill(dsAccList, "AccountList")


            Dim ls_SQLstring As String = "SELECT AccountTypeList.AccountTypeName, AccountList.* "
            ls_SQLstring &= "FROM AccountList INNER JOIN AccountTypeList ON "
            ls_SQLstring &= "AccountList.AccountTypeID = AccountTypeList.AccountTypeID "
            ' When the box is ticked, only rows with IsInActive equal to 0 reach the grid.
            If chkShowActiveOnly.Checked = True Then
                ls_SQLstring &= "WHERE AccountList.IsInActive=0 "
            End If
            ls_SQLstring &= "ORDER BY "
            ls_SQLstring &= gf_SetAccountOrderBy(False, False)

            Dim dt As DataTable = gf_GetDataTable(ls_SQLstring, cnGlobal)

            'add level column
            Dim lo_Column As New System.Data.DataColumn("Level")
            lo_Column.DataType = GetType(Integer)
            ' The empty Level column is added before fp_CalculateLevel runs, and the value it
            ' returns sets the depth passed to fp_CreateHierarchicalDataSet.
            dt.Columns.Add(lo_Column)

            Dim Level As Integer = fp_CalculateLevel(dt)

            'cast table in a dataset
            Dim lds_ds As DataSet = fp_CreateHierarchicalDataSet(dt, Level)

            'Lets finally bind the grid
            gridChartOfAccounts.DataSource = lds_ds

        Catch ex As Exception
            ' Errors here go to a plain message box rather than gp_ExceptionHandler.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub fp_DataBinding()

        'This routine sets the properties of the controls to the bound fields.

        With dsAccList
            ' All these bindings use the same table, so they share one position in the form's
            ' binding context and move together when the current record changes.
            cmbAccountType.DataBindings.Add(New System.Windows.Forms.Binding("Value", _
                         Me.dsAccList.Tables("AccountList"), "AccountTypeID"))

            txtAccountNo.DataBindings.Add _
               (New System.Windows.Forms.Binding("Text", Me.dsAccList.Tables("AccountList"), "AccountID"))

            txtAccountName.DataBindings.Add _
              (New System.Windows.Forms.Binding("Text", Me.dsAccList.Tables("AccountList"), "AccountName"))

            cmbSubAccount.DataBindings.Add _
               (New System.Windows.Forms.Binding("Value", Me.dsAccList.Tables("AccountList"), "ParentAccountID"))

            cmbBalanceDate.DataBindings.Add _
                (New System.Windows.Forms.Binding("Value", Me.dsAccList.Tables("AccountList"), "OpenBalanceDate"))

            chkIsActive.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.dsAccList.Tables("AccountList"), "IsInActive"))

            txtMemo.DataBindings.Add(New System.Windows.Forms.Binding _
                    ("Text", Me.dsAccList.Tables("AccountList"), "AccountDesc"))

            Dim lo_DataBinding As Binding
            lo_DataBinding = New System.Windows.Forms.Binding _
                    ("Text", Me.dsAccList.Tables("AccountList"), "OpenBalance")
            ' Format turns the stored balance into currency text for display, and Parse turns
            ' edited text back into a decimal before it is written to the row.
            AddHandler lo_DataBinding.Format, AddressOf gp_subSetCurrencyFormat
            AddHandler lo_DataBinding.Parse, AddressOf gp_subSetCurrencyToDecimal
            txtOpeningBalance.DataBindings.Add(lo_DataBinding)

        End With
    End Sub

    Private Sub fp_SetMaxlength()

        ' These limits stop the user from typing more than the set number of characters in each
        ' box.
        txtAccountName.MaxLength = 65
        txtAccountNo.MaxLength = 50
        txtMemo.MaxLength = 95
    End Sub
#End Region

End Class
