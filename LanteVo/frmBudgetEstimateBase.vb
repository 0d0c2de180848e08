' Drives a header-and-lines screen for a subclass, which must call fp_Init in its constructor
' because Load reads every field it sets. Load builds three clsScreenData objects: one for the
' headers and one each for the service and expense lines, filtered by the header key. Picking a
' header in fo_ID runs lp_Show, which offers to save the lines shown and then loads the lines of
' the new header. fb_Loading silences the combo's ValueChanged while code sets its value.
' fd_Loaded, compared with the date a subclass passes to fp_ReloadIfChanged, decides when to read
' again; fp_Stamp updates it after this screen writes.
Option Strict Off
Option Explicit On

''' <summary>
''' What the budgets (frmBudg) and the estimates (frmEstimate) share: the header records of one
''' table (e.g. Budget) chosen in cmbID, with their service lines (the table's Activity lines, tab
''' "Service") and expense lines (its Expense lines, tab "Expense"): add and delete headers, edit
''' their lines, export. Each screen hands its controls, table, key, labels and rights to fp_Init,
''' and stamps its own change date (fp_Stamp) and reads again when others changed it.
''' </summary>
Public Class frmBudgetEstimateBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the ToolClick and ValueChanged handlers attach to whatever controls fp_Init
    ''' passes in.
    ''' </summary>
    Private WithEvents fo_TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Private WithEvents fo_ID As Infragistics.Win.UltraWinGrid.UltraCombo
    Private fo_IDLabel As System.Windows.Forms.Label
    Private fo_Tabs As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Private fo_ServiceGrid, fo_ExpenseGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Private fs_Table, fs_Key As String
    Private fa_Labels() As String
    Private fa_Sec() As Integer

    Private fo_Header As clsScreenData
    Private fo_Service As clsScreenData
    Private fo_Expense As clsScreenData
    ''' <summary>
    ''' The header whose lines are shown, with "" for none. It is used to put the combo back when
    ''' switching is refused.
    ''' </summary>
    Private fs_ID As String = ""
    ''' <summary>
    ''' When this screen last read or wrote its data; a change date later than this triggers a
    ''' reload.
    ''' </summary>
    Private fd_Loaded As Date
    ''' <summary>
    ''' True while code sets fo_ID.Value, so cmbID_ValueChanged ignores that change.
    ''' </summary>
    Private fb_Loading As Boolean

    ''' <summary>
    ''' Called by the screen once its controls are made: psTable holds the headers (key psKey), its
    ''' lines are in psTable &amp; "Activity" and psTable &amp; "Expense"; pa_Labels names the headers.
    ''' </summary>
    Protected Sub fp_Init(ByVal pTB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, ByVal pID As Infragistics.Win.UltraWinGrid.UltraCombo,
                          ByVal pIDLabel As System.Windows.Forms.Label, ByVal pTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl,
                          ByVal pServiceGrid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal pExpenseGrid As Infragistics.Win.UltraWinGrid.UltraGrid,
                          ByVal psTable As String, ByVal psKey As String, ByVal pa_Labels() As String, ByVal pa_Sec() As Integer)
        ' Only stores the values; the labels, queries and rights are applied in Load.
        fo_TB = pTB : fo_ID = pID : fo_IDLabel = pIDLabel : fo_Tabs = pTabs : fo_ServiceGrid = pServiceGrid : fo_ExpenseGrid = pExpenseGrid
        fs_Table = psTable : fs_Key = psKey : fa_Labels = pa_Labels : fa_Sec = pa_Sec
    End Sub

    ''' <summary>Sets the screen's change date (and its setting) to now and returns it.</summary>
    Protected Overridable Function fp_Stamp() As Date
        ' The base returns the time without recording it; subclasses override this to store and
        ' publish their change date.
        Return Now
    End Function

    Private Sub frmBudgetEstimateBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            ' The title is the label plus "s"; for example, "Budget" gives "Budgets".
            Me.Text = fa_Labels(0) & "s"
            fo_IDLabel.Text = fa_Labels(0) & ":"
            fo_Tabs.Tabs("Service").Text = gs_ActivityCode_CusLabels(0) & " Lines"
            fo_Tabs.Tabs("Expense").Text = gs_ExpenseCode_CusLabels(0) & " Lines"
            fo_Header = New clsScreenData(fs_Table, "SELECT * FROM " & fs_Table & " ORDER BY " & fs_Key)
            ' Each line table is filtered by the header key through one parameter, starting with
            ' "" until a header is shown.
            fo_Service = New clsScreenData(fs_Table & "Activity", "SELECT * FROM " & fs_Table & "Activity WHERE " & fs_Key & "=?", "")
            fo_Expense = New clsScreenData(fs_Table & "Expense", "SELECT * FROM " & fs_Table & "Expense WHERE " & fs_Key & "=?", "")
            fo_Service.gp_PrepareGrid(fo_ServiceGrid, fs_Key)
            fo_Expense.gp_PrepareGrid(fo_ExpenseGrid, fs_Key)
            clsScreenData.gp_SetLookup(fo_ServiceGrid, "ActivityID", "SELECT ActivityID, ActivityDescription FROM Activity ORDER BY ActivityID")
            clsScreenData.gp_SetLookup(fo_ServiceGrid, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_SetLookup(fo_ExpenseGrid, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(fo_ExpenseGrid, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_ApplyRights(fo_TB, fo_ServiceGrid, fa_Sec)
            clsScreenData.gp_ApplyRights(fo_TB, fo_ExpenseGrid, fa_Sec)
            fo_ID.DataSource = fo_Header.Table
            fo_ID.ValueMember = fs_Key
            fo_ID.DisplayMember = fs_Key
            fd_Loaded = Now
            ' Cleared before the first header is set, so that change fires ValueChanged and
            ' lp_Show loads its lines. With no headers, the lines are cleared directly with "".
            fb_Loading = False
            If fo_Header.Table.Rows.Count > 0 Then fo_ID.Value = fo_Header.Table.Rows(0)(fs_Key) Else lp_Show("")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            ' Also reset here, so an exception part way through still leaves the combo responsive.
            fb_Loading = False
        End Try
    End Sub

    ''' <summary>Shows the lines of the header (after asking to save the lines shown).</summary>
    Private Sub lp_Show(ByVal psID As String)
        ' With AndAlso, the expense lines are not asked about when the service lines refuse. Saves
        ' made while asking still stamp the change date on the next line.
        Dim lb_Confirmed As Boolean = fo_Service.ConfirmClose(fo_ServiceGrid) AndAlso fo_Expense.ConfirmClose(fo_ExpenseGrid)
        If fo_Service.ConfirmSaved OrElse fo_Expense.ConfirmSaved Then fd_Loaded = fp_Stamp()
        ' On refusal the combo goes back to the shown header, with fb_Loading set so this does not
        ' call lp_Show again.
        If Not lb_Confirmed Then
            fb_Loading = True
            fo_ID.Value = fs_ID
            fb_Loading = False
            Exit Sub
        End If
        fs_ID = psID
        ' New lines take the shown header's key through these defaults.
        fo_Service.Defaults(fs_Key) = psID
        fo_Expense.Defaults(fs_Key) = psID
        fo_Service.Fill(psID)
        fo_Expense.Fill(psID)
    End Sub

    Private Sub cmbID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fo_ID.ValueChanged
        ' Case is ignored, so a value that differs from the shown ID only in case does not reload.
        If fb_Loading OrElse fo_ID.Value Is Nothing Then Exit Sub
        If Not String.Equals(fo_ID.Value & "", fs_ID, StringComparison.OrdinalIgnoreCase) Then lp_Show(fo_ID.Value & "")
    End Sub

    ''' <summary>Reads the headers again when another screen or user changed them (pdChanged) and nothing here is pending.</summary>
    Protected Sub fp_ReloadIfChanged(ByVal pdChanged As Date)
        ' fo_Expense is Nothing until Load has built it. Nothing is read when the data is not
        ' newer than this screen's own, or when lines have unsaved edits that a reload would lose.
        If fo_Expense Is Nothing OrElse fd_Loaded >= pdChanged OrElse fo_Service.HasChanges OrElse fo_Expense.HasChanges Then Exit Sub
        lp_Reload()
    End Sub

    Private Sub lp_Reload()
        fb_Loading = True
        fo_Header.Fill()
        fd_Loaded = Now
        ' Find looks the ID up by the table's primary key. If the shown header is gone, for
        ' example after deleting it, the first header is shown, or none when the table is empty.
        If fo_Header.Table.Rows.Find(fs_ID) Is Nothing Then fs_ID = If(fo_Header.Table.Rows.Count > 0, fo_Header.Table.Rows(0)(fs_Key) & "", "")
        fo_ID.Value = fs_ID
        fb_Loading = False
        ' Lines are reloaded even when the ID did not change, so changes made elsewhere appear.
        lp_Show(fs_ID)
    End Sub

    Private Function ff_Grid() As Infragistics.Win.UltraWinGrid.UltraGrid
        If fo_Tabs.SelectedTab.Key.Trim = "Service" Then Return fo_ServiceGrid
        Return fo_ExpenseGrid
    End Function

    Private Function ff_Lines() As clsScreenData
        If fo_Tabs.SelectedTab.Key.Trim = "Service" Then Return fo_Service
        Return fo_Expense
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles fo_TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                ' The new header is selected only if it was added and saved. Setting the combo
                ' then fires ValueChanged, which shows its empty lines.
                Dim lRow As DataRow = fo_Header.AddRecord(Nothing, fa_Labels(0) & " ID")
                If lRow IsNot Nothing AndAlso fo_Header.Save(Nothing) Then
                    fd_Loaded = fp_Stamp()
                    fo_ID.Value = lRow(fs_Key)
                End If
            Case "kNewLine"
                ' Lines are added only when a header is shown.
                If fs_ID <> "" Then ff_Lines().AddLine(ff_Grid())
            Case "kSave"
                ' With AndAlso, the expense lines are not saved when saving the service lines
                ' fails, and the date is not stamped.
                If fo_Service.Save(fo_ServiceGrid) AndAlso fo_Expense.Save(fo_ExpenseGrid) Then fd_Loaded = fp_Stamp()
            Case "kDeleteLine"
                If ff_Lines().DeleteSelected(ff_Grid(), "lines") Then fd_Loaded = fp_Stamp()
            Case "kDelete"
                If fs_ID = "" OrElse MessageBox.Show("Delete " & fa_Labels(0) & " " & fs_ID & " with its lines?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
                ' Lines are deleted before their header, so no line is left pointing to a removed
                ' header.
                For Each ls As String In New String() {fs_Table & "Activity", fs_Table & "Expense", fs_Table}
                    clsScreenData.gf_Execute("DELETE FROM " & ls & " WHERE " & fs_Key & "=?", fs_ID)
                Next
                ' Pending edits of the removed lines are dropped, so the reload does not offer to
                ' save them.
                fo_Service.Table.RejectChanges()
                fo_Expense.Table.RejectChanges()
                ' Stamped before the reload, so fd_Loaded already covers this change.
                fd_Loaded = fp_Stamp()
                lp_Reload()
            Case "kRefresh"
                lp_Reload()
            Case "Export"
                ' Exports the grid of the tab that is selected.
                clsScreenData.gp_Export(Me, ff_Grid())
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmBudgetEstimateBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Nothing has been loaded yet when Load has not built the line objects.
        If fo_Expense Is Nothing Then Exit Sub
        ' Either refusal keeps the form open. Lines saved while asking still stamp the change
        ' date, even when closing is cancelled.
        If Not fo_Service.ConfirmClose(fo_ServiceGrid) OrElse Not fo_Expense.ConfirmClose(fo_ExpenseGrid) Then e.Cancel = True
        If fo_Service.ConfirmSaved OrElse fo_Expense.ConfirmSaved Then fd_Loaded = fp_Stamp()
    End Sub

End Class
