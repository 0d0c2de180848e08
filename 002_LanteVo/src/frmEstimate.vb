Option Strict Off
Option Explicit On

''' <summary>
''' The estimates (Estimate) with their service lines (EstimateActivity, tab "Service") and expense lines
''' (EstimateExpense, tab "Expense"): add and delete estimates, edit their lines, export.
''' </summary>
Partial Public Class frmEstimate
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmEstimate
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Estimate As clsScreenData
    Private fo_Service As clsScreenData
    Private fo_Expense As clsScreenData
    Private fs_ID As String = ""
    Private fd_Loaded As Date
    Private fb_Loading As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmEstimate
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmEstimate()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmEstimate)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmEstimate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Estimate_Cuslabels(0) & "s"
            lblID.Text = gs_Estimate_Cuslabels(0) & ":"
            tabBudget.Tabs("Service").Text = gs_ActivityCode_CusLabels(0) & " Lines"
            tabBudget.Tabs("Expense").Text = gs_ExpenseCode_CusLabels(0) & " Lines"
            fo_Estimate = New clsScreenData("Estimate", "SELECT * FROM Estimate ORDER BY EstimateID")
            fo_Service = New clsScreenData("EstimateActivity", "SELECT * FROM EstimateActivity WHERE EstimateID=?", "")
            fo_Expense = New clsScreenData("EstimateExpense", "SELECT * FROM EstimateExpense WHERE EstimateID=?", "")
            fo_Service.gp_PrepareGrid(gridBudgetActivity, "EstimateID")
            fo_Expense.gp_PrepareGrid(gridBudgetExpense, "EstimateID")
            clsScreenData.gp_SetLookup(gridBudgetActivity, "ActivityID", "SELECT ActivityID, ActivityDescription FROM Activity ORDER BY ActivityID")
            clsScreenData.gp_SetLookup(gridBudgetActivity, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_SetLookup(gridBudgetExpense, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(gridBudgetExpense, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_ApplyRights(TB, gridBudgetActivity, gi_EstimateSec)
            clsScreenData.gp_ApplyRights(TB, gridBudgetExpense, gi_EstimateSec)
            cmbID.DataSource = fo_Estimate.Table
            cmbID.ValueMember = "EstimateID"
            cmbID.DisplayMember = "EstimateID"
            fd_Loaded = Now
            fb_Loading = False
            If fo_Estimate.Table.Rows.Count > 0 Then cmbID.Value = fo_Estimate.Table.Rows(0)("EstimateID") Else lp_Show("")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    ''' <summary>Shows the lines of the estimate (after asking to save the lines shown).</summary>
    Private Sub lp_Show(ByVal psID As String)
        If Not fo_Service.ConfirmClose(gridBudgetActivity) OrElse Not fo_Expense.ConfirmClose(gridBudgetExpense) Then
            fb_Loading = True
            cmbID.Value = fs_ID
            fb_Loading = False
            Exit Sub
        End If
        fs_ID = psID
        fo_Service.Defaults("EstimateID") = psID
        fo_Expense.Defaults("EstimateID") = psID
        fo_Service.Fill(psID)
        fo_Expense.Fill(psID)
    End Sub

    Private Sub cmbID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbID.ValueChanged
        If fb_Loading OrElse cmbID.Value Is Nothing Then Exit Sub
        If Not String.Equals(cmbID.Value & "", fs_ID, StringComparison.OrdinalIgnoreCase) Then lp_Show(cmbID.Value & "")
    End Sub

    ''' <summary>Reads the estimates again when another screen or user changed them (g_dtEstimate) and nothing here is pending.</summary>
    Public Sub frmEstimate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Expense Is Nothing OrElse fd_Loaded >= g_dtEstimate OrElse fo_Service.HasChanges OrElse fo_Expense.HasChanges Then Exit Sub
        lp_Reload()
    End Sub

    Private Sub lp_Reload()
        fb_Loading = True
        fo_Estimate.Fill()
        fd_Loaded = Now
        If fo_Estimate.Table.Rows.Find(fs_ID) Is Nothing Then fs_ID = If(fo_Estimate.Table.Rows.Count > 0, fo_Estimate.Table.Rows(0)("EstimateID") & "", "")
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
                Dim lRow As DataRow = fo_Estimate.AddRecord(Nothing, gs_Estimate_Cuslabels(0) & " ID")
                If lRow IsNot Nothing AndAlso fo_Estimate.Save(Nothing) Then
                    lp_Stamp()
                    cmbID.Value = lRow("EstimateID")
                End If
            Case "kNewLine"
                If fs_ID <> "" Then ff_Lines().AddLine(ff_Grid())
            Case "kSave"
                If fo_Service.Save(gridBudgetActivity) AndAlso fo_Expense.Save(gridBudgetExpense) Then lp_Stamp()
            Case "kDeleteLine"
                If ff_Lines().DeleteSelected(ff_Grid(), "lines") Then lp_Stamp()
            Case "kDelete"
                If fs_ID = "" OrElse MessageBox.Show("Delete " & gs_Estimate_Cuslabels(0) & " " & fs_ID & " with its lines?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
                For Each ls As String In New String() {"EstimateActivity", "EstimateExpense", "Estimate"}
                    clsScreenData.gf_Execute("DELETE FROM " & ls & " WHERE EstimateID=?", fs_ID)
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
        g_dtEstimate = Now
        fd_Loaded = g_dtEstimate
        ff_WriteSettings("GENERAL", "G_DTESTIMATE", Now.ToUniversalTime)
    End Sub

    Private Sub frmEstimate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Expense Is Nothing Then Exit Sub
        If Not fo_Service.ConfirmClose(gridBudgetActivity) OrElse Not fo_Expense.ConfirmClose(gridBudgetExpense) Then e.Cancel = True
    End Sub

End Class
