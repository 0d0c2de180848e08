' Renames a record's ID throughout the company file. The checked option picks a kind of record.
' ff_Source turns that option into a table, key column and list query, and it also stores the kind
' in fs_Entity. ff_Columns, ff_ControlType, ff_EntryTypes and lp_Stamp read fs_Entity later, so
' ff_Source must run before any of them. fp_Change checks the old and new IDs. Then fp_changeCOA
' or ff_Replace updates every matching column of fa_Tables through ff_Run inside one transaction,
' which is rolled back as a whole on any error. After a success the change goes into the ID
' history and a timestamp is set so other screens can reload.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Changes a record's ID everywhere it is used: the option chosen names the kind of record
''' (activity, employee, account, vendor, project, expense item, service or expense fee
''' schedule, budget, estimate, client), cmbOldID the record, txtNewID its new ID.
''' fp_changeCOA moves an account's uses to another account (also the account merge's step).
''' </summary>
Partial Public Class frmChange
    Inherits System.Windows.Forms.Form

    ''' <summary>Every table of the company file that can hold a record's ID.</summary>
    Private Shared ReadOnly fa_Tables() As String = { _
        "Activity", "ActivityGroupDetail", "AccountList", "APTransactionDetails", "APTransactionTable", "Budget", "BudgetActivity", "BudgetExpense", _
        "CheckDetails", "Client", "ClientContact", "ClientGroupDetail", "Deposit", "DepositDetails", "Employee", "EmployeeControl", "EmployeeGroupDetail", _
        "EmployeeProjectData", "Estimate", "EstimateActivity", "EstimateExpense", "Expense", "ExpenseGroupDetail", "ExpenseLog", "FeeSchedule", _
        "FeeScheduleDetail", "FeeScheduleExp", "FeeScheduleDetailExp", "LinkedFiles", "ManInvDetail", "Messages", "NotificationMembers", "Payment", _
        "PaymentArchive", "Project", "ProjectControl", "ProjectGroupDetail", "ProjectJournal", "PurchaseOrder", "PurchaseOrderDetail", "Reconciliation", _
        "RecurringSchedules", "Reminders", "RetainerHistory", "SecurityTable", "TimeEntry", "ToDoTable", "TransactionArchive", "TransactionDetail", _
        "TransactionTable", "VendorBill", "WorkFlow"}

    ''' <summary>
    ''' The kind of record last chosen, set only by ff_Source. It stays "" until an option is
    ''' checked, and with "" the column, control-type and linked-row lookups all return nothing to
    ''' update.
    ''' </summary>
    Private fs_Entity As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        optActivity.Text = gs_ActivityCode_CusLabels(0) & " ID"
        optEmp.Text = gs_Employee_CusLabels(0) & " ID"
        optVendor.Text = gs_Vendor_CusLabels(0) & " ID"
        optProj.Text = gs_Project_CusLabels(0) & " ID"
        optExpense.Text = gs_ExpenseCode_CusLabels(0) & " ID"
        optBudgetID.Text = gs_Budget_Cuslabels(0) & " ID"
        optEstimateID.Text = gs_Estimate_Cuslabels(0) & " ID"
        optClient.Text = gs_Client_CusLabels(0) & " ID"
        ' The caller may have chosen the option and the old ID before the screen shows.
        Dim lv As Object = cmbOldID.Value
        ' Refilling rebinds the combo's DataSource, so any value read beforehand is put back
        ' afterwards.
        lp_FillOldIDs()
        If lv IsNot Nothing Then cmbOldID.Value = lv
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optActivity.CheckedChanged, optEmp.CheckedChanged, _
            optAccountID.CheckedChanged, optVendor.CheckedChanged, optProj.CheckedChanged, optExpense.CheckedChanged, optSFS.CheckedChanged, _
            optEFS.CheckedChanged, optBudgetID.CheckedChanged, optEstimateID.CheckedChanged, optClient.CheckedChanged
        ' CheckedChanged fires both for the option being cleared and for the one being checked.
        ' Testing Checked makes the list refill once per switch, for the new kind.
        If CType(sender, RadioButton).Checked Then lp_FillOldIDs()
    End Sub

    ''' <summary>The table, key and list of the kind of record chosen.</summary>
    Private Function ff_Source(ByRef psTable As String, ByRef psKey As String, ByRef psList As String) As Boolean
        ' The list is cleared first so that, with no option checked, the function returns False.
        ' psTable and psKey are then left as passed in.
        psList = ""
        If optActivity.Checked Then
            fs_Entity = "Activity" : psTable = "Activity" : psKey = "ActivityID" : psList = "SELECT ActivityID, ActivityDescription FROM Activity"
        ElseIf optEmp.Checked Then
            fs_Entity = "Employee" : psTable = "Employee" : psKey = "EmployeeID" : psList = "SELECT EmployeeID, EmpLName FROM Employee WHERE isSub=0"
        ElseIf optVendor.Checked Then
            ' Vendors and employees share the Employee table and its EmployeeID key. isSub tells
            ' them apart: 0 for employees, -1 for vendors.
            fs_Entity = "Vendor" : psTable = "Employee" : psKey = "EmployeeID" : psList = "SELECT EmployeeID, EmpCompany FROM Employee WHERE isSub=-1"
        ElseIf optAccountID.Checked Then
            fs_Entity = "Account" : psTable = "AccountList" : psKey = "AccountID" : psList = "SELECT AccountID, AccountName FROM AccountList"
        ElseIf optProj.Checked Then
            fs_Entity = "Project" : psTable = "Project" : psKey = "ProjectID" : psList = "SELECT ProjectID, ProjectName FROM Project"
        ElseIf optExpense.Checked Then
            fs_Entity = "Expense" : psTable = "Expense" : psKey = "ExpID" : psList = "SELECT ExpID, ExpDescription FROM Expense"
        ElseIf optSFS.Checked Then
            fs_Entity = "Service Fee Schedule" : psTable = "FeeSchedule" : psKey = "FSID" : psList = "SELECT FSID, FSName FROM FeeSchedule"
        ElseIf optEFS.Checked Then
            fs_Entity = "Expense Fee Schedule" : psTable = "FeeScheduleExp" : psKey = "FSExpID" : psList = "SELECT FSExpID, FSName FROM FeeScheduleExp"
        ElseIf optBudgetID.Checked Then
            fs_Entity = "Budget" : psTable = "Budget" : psKey = "BudgetID" : psList = "SELECT BudgetID FROM Budget"
        ElseIf optEstimateID.Checked Then
            fs_Entity = "Estimate" : psTable = "Estimate" : psKey = "EstimateID" : psList = "SELECT EstimateID FROM Estimate"
        ElseIf optClient.Checked Then
            fs_Entity = "Client" : psTable = "Client" : psKey = "ClientID" : psList = "SELECT ClientID, ClientCompany FROM Client"
        End If
        Return psList <> ""
    End Function

    Private Sub lp_FillOldIDs()
        Dim ls_Table As String = "", ls_Key As String = "", ls_List As String = ""
        If Not ff_Source(ls_Table, ls_Key, ls_List) Then Exit Sub
        Try
            ' ORDER BY 1 sorts on the first selected column, the key. Both members are set to the
            ' key, so the combo shows and returns the ID.
            cmbOldID.DataSource = gf_GetDataTable(ls_List & " ORDER BY 1", cnGlobal)
            cmbOldID.ValueMember = ls_Key
            cmbOldID.DisplayMember = ls_Key
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kOK"
                ' The form closes only on True. On False a message has already been shown and the
                ' entries stay for correction.
                If fp_Change() Then Me.Close()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Changes the old ID to the new one; False (with the reason shown) when nothing was changed.</summary>
    Private Function fp_Change() As Boolean
        Dim ls_Table As String = "", ls_Key As String = "", ls_List As String = ""
        If Not ff_Source(ls_Table, ls_Key, ls_List) Then
            MessageBox.Show("Choose the kind of ID to change.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Appending "" turns the combo value into a string, and an unset value becomes "".
        Dim ls_Old As String = If(cmbOldID.Value Is Nothing, "", cmbOldID.Value & "").Trim
        Dim ls_New As String = txtNewID.Text.Trim
        ' OrElse skips the query for an empty ID. The count confirms the old ID still exists in
        ' its own table before anything is changed.
        If ls_Old = "" OrElse clsScreenData.gf_Query("SELECT COUNT(*) FROM " & ls_Table & " WHERE " & ls_Key & "=?", ls_Old).Rows(0)(0) = 0 Then
            MessageBox.Show("Choose an existing " & fs_Entity & " ID to change.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' The new ID must not be blank, and it is refused if it holds a single or double quote or
        ' a square bracket. For example, A'1 is rejected.
        If ls_New = "" OrElse ls_New.IndexOfAny(New Char() {"'"c, """"c, "["c, "]"c}) >= 0 Then
            MessageBox.Show("Enter the new ID (without quotes or brackets).", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' A new ID already used as a key in the same table is refused, because two records would
        ' share it after the update.
        If clsScreenData.gf_Query("SELECT COUNT(*) FROM " & ls_Table & " WHERE " & ls_Key & "=?", ls_New).Rows(0)(0) > 0 Then
            MessageBox.Show(fs_Entity & " ID '" & ls_New & "' already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' The default button is No (Button2), so pressing Enter cancels the change.
        If MessageBox.Show("Change " & fs_Entity & " ID '" & ls_Old & "' to '" & ls_New & "' everywhere?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return False

        Dim lb As Boolean
        Cursor.Current = Cursors.WaitCursor
        ' Accounts go through fp_changeCOA with renaming on, so AccountList's own key changes as
        ' well. Every other kind passes its columns, control type and linked entries to
        ' ff_Replace.
        If fs_Entity = "Account" Then
            lb = fp_changeCOA(ls_New, ls_Old, True)
        Else
            lb = ff_Replace(ls_Old, ls_New, ff_Columns(), ff_ControlType(), ff_EntryTypes())
        End If
        Cursor.Current = Cursors.Default
        ' On failure ff_Replace has already rolled back and reported the error, so no history is
        ' written and no timestamp is set.
        If Not lb Then Return False
        gp_ChangeIDHistoryAddRecord(1, fs_Entity, ls_Old, ls_New, gs_UserID)
        lp_Stamp()
        MessageBox.Show(fs_Entity & " ID '" & ls_Old & "' was changed to '" & ls_New & "'.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

    ''' <summary>The columns that hold an ID of the kind chosen.</summary>
    Private Function ff_Columns() As String()
        Select Case fs_Entity
            Case "Activity" : Return New String() {"ActivityID"}
            ' An employee or vendor ID can appear as EmployeeID, VendorID, SentTo or SentFrom, in
            ' any table that has such a column.
            Case "Employee", "Vendor" : Return New String() {"EmployeeID", "VendorID", "SentTo", "SentFrom"}
            ' ParentProjectID is included so sub-projects keep pointing at their parent under its
            ' new ID.
            Case "Project" : Return New String() {"ProjectID", "ParentProjectID"}
            Case "Expense" : Return New String() {"ExpID"}
            Case "Service Fee Schedule" : Return New String() {"FSID"}
            Case "Expense Fee Schedule" : Return New String() {"FSExpID"}
            Case "Budget" : Return New String() {"BudgetID"}
            Case "Estimate" : Return New String() {"EstimateID"}
            Case "Client" : Return New String() {"ClientID"}
        End Select
        ' Account and an empty fs_Entity fall through to an empty list, so ff_Replace then updates
        ' no named column.
        Return New String() {}
    End Function

    ''' <summary>The ControlType of ProjectControl/EmployeeControl rows whose ControlID is such an ID (0: none).</summary>
    Private Function ff_ControlType() As Integer
        Select Case fs_Entity
            Case "Employee", "Vendor", "Project" : Return 1
            Case "Activity" : Return 2
            Case "Expense" : Return 3
        End Select
        ' A result of 0 makes ff_Replace leave ProjectControl and EmployeeControl untouched.
        Return 0
    End Function

    ''' <summary>"table:EntryType" of the rows whose LinkedRecordID is such an ID (a client's to-dos and files, a project's documents).</summary>
    Private Function ff_EntryTypes() As String()
        Select Case fs_Entity
            ' Each entry is split at the colon by ff_Replace. For example, "LinkedFiles:4" updates
            ' LinkedFiles rows with EntryType 4.
            Case "Client" : Return New String() {"ToDoTable:2", "LinkedFiles:4"}
            Case "Project" : Return New String() {"LinkedFiles:1"}
        End Select
        Return New String() {}
    End Function

    ''' <summary>
    ''' Moves every use of an account to another: each column whose name ends in AccountID, in every
    ''' table. The account's own AccountList row is renamed only when pbRenameAccount; the account
    ''' merge leaves it to be deleted. Returns True when done.
    ''' </summary>
    Public Function fp_changeCOA(ByVal psNewID As String, ByVal psOldID As String, ByVal pbRenameAccount As Boolean) As Boolean
        ' Returns False without touching any data when either ID is Nothing, the new ID is blank,
        ' or the two IDs are equal.
        If psNewID Is Nothing OrElse psOldID Is Nothing OrElse psNewID.Trim = "" OrElse psNewID = psOldID Then Return False
        ' Passing Nothing as the columns selects every column ending in AccountID. Control type 0
        ' and an empty linked list skip those two steps.
        Return ff_Replace(psOldID, psNewID, Nothing, 0, New String() {}, pbRenameAccount)
    End Function

    ''' <summary>
    ''' Replaces the old ID by the new one in the named columns of every table (pa_Columns Nothing:
    ''' the columns ending in AccountID, AccountList's own key only when pbRenameAccount), in the
    ''' control rows of the type and in the linked rows, all in one transaction.
    ''' </summary>
    Private Shared Function ff_Replace(ByVal psOld As String, ByVal psNew As String, ByVal pa_Columns() As String, ByVal piControlType As Integer, _
                                       ByVal pa_Linked() As String, Optional ByVal pbRenameAccount As Boolean = False) As Boolean
        Dim lTrans As OleDbTransaction = Nothing
        Try
            gp_cnGlobal(True)
            ' Every update shares this one transaction, which is committed only after all tables
            ' and linked rows are done.
            lTrans = cnGlobal.BeginTransaction
            For Each ls_Table As String In fa_Tables
                Dim la_Cols As DataColumnCollection
                Try
                    ' WHERE 1=2 returns no rows, only the table's columns. The command must join
                    ' the transaction, because OleDb refuses commands on a connection with a
                    ' pending local transaction unless they are enlisted.
                    Using lda As New OleDbDataAdapter(New OleDbCommand("SELECT * FROM " & ls_Table & " WHERE 1=2", cnGlobal) With {.Transaction = lTrans})
                        Dim ldt As New DataTable
                        lda.Fill(ldt)
                        la_Cols = ldt.Columns
                    End Using
                Catch ex As Exception
                    ' A failed schema read skips only that table. It does not roll back the
                    ' updates already made.
                    Continue For ' a company file without the table
                End Try
                For Each lCol As DataColumn In la_Cols
                    Dim ls As String = lCol.ColumnName
                    Dim lb As Boolean
                    If pa_Columns Is Nothing Then
                        ' With Nothing as the columns, AccountList's ParentAccountID is always
                        ' updated, but AccountList's own AccountID only when pbRenameAccount is
                        ' True. Any other table's column ending in AccountID is updated as well.
                        lb = ls.EndsWith("AccountID", StringComparison.OrdinalIgnoreCase) AndAlso _
                             (pbRenameAccount OrElse Not (ls_Table = "AccountList" AndAlso ls.Equals("AccountID", StringComparison.OrdinalIgnoreCase)))
                    Else
                        ' Names are matched without regard to case, so a column named employeeid
                        ' still matches EmployeeID.
                        lb = Array.Exists(pa_Columns, Function(c) c.Equals(ls, StringComparison.OrdinalIgnoreCase))
                    End If
                    ' The new ID is passed before the old one, matching the SET ? and then WHERE ?
                    ' placeholders in order.
                    If lb Then ff_Run("UPDATE " & ls_Table & " SET " & ls & "=? WHERE " & ls & "=?", lTrans, psNew, psOld)
                Next
                If piControlType > 0 AndAlso (ls_Table = "ProjectControl" OrElse ls_Table = "EmployeeControl") Then
                    ' The ControlType filter keeps rows whose ControlID belongs to another kind of
                    ' record even when the ID text is the same.
                    ff_Run("UPDATE " & ls_Table & " SET ControlID=? WHERE ControlID=? AND ControlType=?", lTrans, psNew, psOld, piControlType)
                End If
            Next
            For Each ls As String In pa_Linked
                ff_Run("UPDATE " & ls.Split(":"c)(0) & " SET LinkedRecordID=? WHERE LinkedRecordID=? AND EntryType=?", lTrans, psNew, psOld, CInt(ls.Split(":"c)(1)))
            Next
            lTrans.Commit()
            Return True
        Catch ex As Exception
            ' lTrans is Nothing when the failure happens before BeginTransaction. Otherwise the
            ' rollback undoes every update made so far.
            If lTrans IsNot Nothing Then lTrans.Rollback()
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    Private Shared Function ff_Run(ByVal psSQL As String, ByVal pTrans As OleDbTransaction, ByVal ParamArray pa_Values() As Object) As Integer
        Using lcmd As New OleDbCommand(psSQL, cnGlobal) With {.Transaction = pTrans}
            For Each lo As Object In pa_Values
                ' OleDb binds parameters by position, not by name, so the values must come in the
                ' same order as the ? marks in psSQL.
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            ' Returns the number of rows affected. The callers here ignore it.
            Return lcmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Tells the other screens (and users) which records changed.</summary>
    Private Sub lp_Stamp()
        Dim ls As String = ""
        Select Case fs_Entity
            ' Each case updates the in-memory timestamp and names the matching setting. Account
            ' sets only g_dtAccounts, so no setting is written for it.
            Case "Activity" : g_dtActivity = Now : ls = "G_DTACTIVITY"
            Case "Employee", "Vendor" : g_dtEmployee = Now : ls = "G_DTEMPLOYEE"
            Case "Project" : g_dtProject = Now : ls = "G_DTPROJECT"
            Case "Expense" : g_dtExpense = Now : ls = "G_DTEXPENSE"
            Case "Service Fee Schedule" : g_dtFeeSchedule = Now : ls = "G_DTFEESCHEDULE"
            Case "Expense Fee Schedule" : g_dtFeeScheduleExp = Now : ls = "G_DTFEESCHEDULEEXP"
            Case "Budget" : g_dtBudget = Now : ls = "G_DTBUDGET"
            Case "Estimate" : g_dtEstimate = Now : ls = "G_DTESTIMATE"
            Case "Client" : g_dtClient = Now : ls = "G_DTCLIENT"
            Case "Account" : g_dtAccounts = Now
        End Select
        ' The shared setting is stored in UTC.
        If ls <> "" Then ff_WriteSettings("GENERAL", ls, Now.ToUniversalTime)
    End Sub

End Class
