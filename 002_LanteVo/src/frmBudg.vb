Option Strict Off
Option Explicit On

''' <summary>
''' The budgets (Budget) with their service lines (BudgetActivity, tab "Service") and expense lines
''' (BudgetExpense, tab "Expense"): add and delete budgets, edit their lines, export.
''' </summary>
Partial Public Class frmBudg
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmBudg
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Budget As clsScreenData
    Private fo_Service As clsScreenData
    Private fo_Expense As clsScreenData
    Private fs_ID As String = ""
    Private fd_Loaded As Date
    Private fb_Loading As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmBudg
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBudg()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBudg)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmBudg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Budget_Cuslabels(0) & "s"
            lblID.Text = gs_Budget_Cuslabels(0) & ":"
            tabBudget.Tabs("Service").Text = gs_ActivityCode_CusLabels(0) & " Lines"
            tabBudget.Tabs("Expense").Text = gs_ExpenseCode_CusLabels(0) & " Lines"
            fo_Budget = New clsScreenData("Budget", "SELECT * FROM Budget ORDER BY BudgetID")
            fo_Service = New clsScreenData("BudgetActivity", "SELECT * FROM BudgetActivity WHERE BudgetID=?", "")
            fo_Expense = New clsScreenData("BudgetExpense", "SELECT * FROM BudgetExpense WHERE BudgetID=?", "")
            fo_Service.gp_PrepareGrid(gridBudgetActivity, "BudgetID")
            fo_Expense.gp_PrepareGrid(gridBudgetExpense, "BudgetID")
            clsScreenData.gp_SetLookup(gridBudgetActivity, "ActivityID", "SELECT ActivityID, ActivityDescription FROM Activity ORDER BY ActivityID")
            clsScreenData.gp_SetLookup(gridBudgetActivity, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_SetLookup(gridBudgetExpense, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(gridBudgetExpense, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_ApplyRights(TB, gridBudgetActivity, gi_BudgetSec)
            clsScreenData.gp_ApplyRights(TB, gridBudgetExpense, gi_BudgetSec)
            cmbID.DataSource = fo_Budget.Table
            cmbID.ValueMember = "BudgetID"
            cmbID.DisplayMember = "BudgetID"
            fd_Loaded = Now
            fb_Loading = False
            If fo_Budget.Table.Rows.Count > 0 Then cmbID.Value = fo_Budget.Table.Rows(0)("BudgetID") Else lp_Show("")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    ''' <summary>Shows the lines of the budget (after asking to save the lines shown).</summary>
    Private Sub lp_Show(ByVal psID As String)
        If Not fo_Service.ConfirmClose(gridBudgetActivity) OrElse Not fo_Expense.ConfirmClose(gridBudgetExpense) Then
            fb_Loading = True
            cmbID.Value = fs_ID
            fb_Loading = False
            Exit Sub
        End If
        fs_ID = psID
        fo_Service.Defaults("BudgetID") = psID
        fo_Expense.Defaults("BudgetID") = psID
        fo_Service.Fill(psID)
        fo_Expense.Fill(psID)
    End Sub

    Private Sub cmbID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbID.ValueChanged
        If fb_Loading OrElse cmbID.Value Is Nothing Then Exit Sub
        If Not String.Equals(cmbID.Value & "", fs_ID, StringComparison.OrdinalIgnoreCase) Then lp_Show(cmbID.Value & "")
    End Sub

    ''' <summary>Reads the budgets again when another screen or user changed them (g_dtBudget) and nothing here is pending.</summary>
    Public Sub frmBudg_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Expense Is Nothing OrElse fd_Loaded >= g_dtBudget OrElse fo_Service.HasChanges OrElse fo_Expense.HasChanges Then Exit Sub
        lp_Reload()
    End Sub

    Private Sub lp_Reload()
        fb_Loading = True
        fo_Budget.Fill()
        fd_Loaded = Now
        If fo_Budget.Table.Rows.Find(fs_ID) Is Nothing Then fs_ID = If(fo_Budget.Table.Rows.Count > 0, fo_Budget.Table.Rows(0)("BudgetID") & "", "")
        cmbID.Value = fs_ID
        fb_Loading = False
        lp_Show(fs_ID)
    End Sub

    Private Function ff_Grid() As Infragistics.Win.UltraWinGrid.UltraGrid
        If tabBudget.SelectedTab.Key.Trim = "Service" Then Return gridBudgetActivity
        Return gridBudgetExpense
    End Function

    Private Function ff_Lines() As clsScreenData
        If tabBudget.SelectedTab.Key.Trim = "Service" Then Return fo_Service
        Return fo_Expense
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                Dim lRow As DataRow = fo_Budget.AddRecord(Nothing, gs_Budget_Cuslabels(0) & " ID")
                If lRow IsNot Nothing AndAlso fo_Budget.Save(Nothing) Then
                    lp_Stamp()
                    cmbID.Value = lRow("BudgetID")
                End If
            Case "kNewLine"
                If fs_ID <> "" Then ff_Lines().AddLine(ff_Grid())
            Case "kSave"
                If fo_Service.Save(gridBudgetActivity) AndAlso fo_Expense.Save(gridBudgetExpense) Then lp_Stamp()
            Case "kDeleteLine"
                If ff_Lines().DeleteSelected(ff_Grid(), "lines") Then lp_Stamp()
            Case "kDelete"
                If fs_ID = "" OrElse MessageBox.Show("Delete " & gs_Budget_Cuslabels(0) & " " & fs_ID & " with its lines?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
                For Each ls As String In New String() {"BudgetActivity", "BudgetExpense", "Budget"}
                    clsScreenData.gf_Execute("DELETE FROM " & ls & " WHERE BudgetID=?", fs_ID)
                Next
                fo_Service.Table.RejectChanges()
                fo_Expense.Table.RejectChanges()
                lp_Stamp()
                lp_Reload()
            Case "kRefresh"
                lp_Reload()
            Case "Export"
                clsScreenData.gp_Export(Me, ff_Grid())
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        g_dtBudget = Now
        fd_Loaded = g_dtBudget
        ff_WriteSettings("GENERAL", "G_DTBUDGET", Now.ToUniversalTime)
    End Sub

    Private Sub frmBudg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Expense Is Nothing Then Exit Sub
        If Not fo_Service.ConfirmClose(gridBudgetActivity) OrElse Not fo_Expense.ConfirmClose(gridBudgetExpense) Then e.Cancel = True
    End Sub

End Class
