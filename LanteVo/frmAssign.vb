' Edits one column of Project at a time, picked through cmbViewBy. The ViewID of the selected row
' indexes fs_Views, which links the combo, the fill query, the grid layout and the save log.
' fp_Fill loads the projects with that column through an adapter. gridAssign lets only that column
' be edited and offers it a list of keys from the matching table. fp_Save writes changed rows back
' through the same adapter. fp_AskSave runs before a refill and before closing, so pending edits
' are saved, dropped or kept.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Assigns to each project, as cmbViewBy chooses (rows 0 to 3), its service fee schedule, expense
''' fee schedule, budget or estimate, or (row 4, shown when the caller picks no view: Employees to
''' Projects) its employee, picked in gridAssign and saved to Project.
''' </summary>
Partial Public Class frmAssign
    Inherits System.Windows.Forms.Form

    ''' <summary>The company connection, set by the caller before Show.</summary>
    Friend myConn As OleDbConnection

    ''' <summary>Project column, list table and list key of each view, in the order of cmbViewBy's rows.</summary>
    Private ReadOnly fs_Views(,) As String = {{"FSID", "FeeSchedule", "FSID"}, {"FSExpID", "FeeScheduleExp", "FSExpID"},
                                              {"BudgetID", "Budget", "BudgetID"}, {"EstimateID", "Estimate", "EstimateID"},
                                              {"EmployeeID", "Employee", "EmployeeID"}}
    Private fda_A As OleDbDataAdapter
    Private fdt_A As DataTable
    ''' <summary>
    ''' -1 means no view is loaded yet. Activated then picks row 4, InitializeLayout does nothing
    ''' and Refresh is ignored.
    ''' </summary>
    Private fi_View As Integer = -1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' ViewID values 0 to 4 must match the row order of fs_Views, because fp_Fill uses the
        ' ViewID as the index.
        Dim ldt_Views As New DataTable("Views")
        ldt_Views.Columns.Add("ViewID", GetType(Integer))
        ldt_Views.Columns.Add("ViewBy", GetType(String))
        ldt_Views.Rows.Add(0, "Service fee schedule")
        ldt_Views.Rows.Add(1, "Expense fee schedule")
        ldt_Views.Rows.Add(2, gs_Budget_Cuslabels(0))
        ldt_Views.Rows.Add(3, gs_Estimate_Cuslabels(0))
        ldt_Views.Rows.Add(4, gs_Employee_CusLabels(0))
        cmbViewBy.DataSource = ldt_Views
        cmbViewBy.ValueMember = "ViewID"
        cmbViewBy.DisplayMember = "ViewBy"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Function Conn() As OleDbConnection
        ' Uses the caller's connection when one was set, or else the global one.
        Return If(myConn, cnGlobal)
    End Function

    Private Sub fp_Fill(ByVal pView As Integer)
        ' If the user cancels or the save fails, the current table and fi_View stay unchanged.
        If Not fp_AskSave() Then Exit Sub
        fi_View = pView
        Try
            ' For example, view 2 selects ProjectID, ProjectName, ClientID and BudgetID.
            fda_A = TEData.Adapter(Conn, "SELECT ProjectID, ProjectName, ClientID, " & fs_Views(pView, 0) & " FROM Project ORDER BY ProjectID")
            fdt_A = New DataTable("Project")
            fda_A.Fill(fdt_A)
            gridAssign.DataSource = Nothing
            gridAssign.DataSource = fdt_A
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        ' Commits the cell being edited, so its value is in fdt_A before the adapter writes.
        gridAssign.UpdateData()
        If fdt_A Is Nothing Then Return True
        Try
            fda_A.Update(fdt_A)
            ' Clears the row states, so fp_AskSave sees no pending changes afterwards.
            fdt_A.AcceptChanges()
            ' Logs the user, the Assign screen, Modify and the edited column name, separated by
            ' Chr(246) between tildes.
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Assign~" & Chr(246) & "~Modify~" & Chr(246) & "~" & fs_Views(fi_View, 0))
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the caller may go on: nothing loaded, no changes, Yes with a successful
    ''' save, or No. Cancel returns False.
    ''' </summary>
    Private Function fp_AskSave() As Boolean
        If fdt_A Is Nothing Then Return True
        gridAssign.UpdateData()
        If fdt_A.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the assignments?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return fp_Save()
            Case DialogResult.No
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Also run by the main window's background refresh: shows changes made elsewhere.</summary>
    Public Sub frmAssign_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' On the first activation the Employees row (4) is selected unless a row already is.
            ' Its RowSelected event then loads the grid.
            If fi_View < 0 Then
                If cmbViewBy.SelectedRow Is Nothing Then cmbViewBy.SelectedRow = cmbViewBy.Rows(4)
            ElseIf fdt_A IsNot Nothing AndAlso fdt_A.GetChanges Is Nothing AndAlso CInt(TEData.Scalar(Conn, "SELECT COUNT(*) FROM Project")) <> fdt_A.Rows.Count Then
                fp_Fill(fi_View)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmbViewBy_RowSelected(ByVal sender As Object, ByVal e As RowSelectedEventArgs) Handles cmbViewBy.RowSelected
        If e.Row IsNot Nothing Then fp_Fill(CInt(e.Row.Cells("ViewID").Value))
    End Sub

    Private Sub gridAssign_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridAssign.InitializeLayout
        ' Before a view is chosen there is no column to set up.
        If fi_View < 0 Then Exit Sub
        Dim ls_Column As String = fs_Views(fi_View, 0)
        TEData.ShowColumns(e.Layout.Bands(0), "ProjectID|" & gs_Project_CusLabels(0), "ProjectName|Name", "ClientID|" & gs_Client_CusLabels(0), ls_Column & "|" & cmbViewBy.Text)
        ' Every column is locked first, and then only the assigned column is opened for editing.
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.Bands(0).Columns(ls_Column).CellActivation = Activation.AllowEdit
        Try
            ' For view 0 the list comes from SELECT FSID FROM FeeSchedule ORDER BY FSID. If this
            ' fails, the column simply has no drop-down list.
            TEData.KeyValueList(e.Layout, e.Layout.Bands(0), ls_Column, TEData.Table(Conn, "SELECT " & fs_Views(fi_View, 2) & " FROM " & fs_Views(fi_View, 1) & " ORDER BY " & fs_Views(fi_View, 2)), fs_Views(fi_View, 2))
        Catch ex As Exception
        End Try
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                fp_Save()
            Case "kRefresh"
                ' Does nothing before a view is loaded. A refill still asks about unsaved changes.
                If fi_View >= 0 Then fp_Fill(fi_View)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmAssign_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing stops when the user cancels or the save fails.
        If Not fp_AskSave() Then e.Cancel = True
    End Sub

    Private Sub frmAssign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs the activation logic on load, so the Employees view is selected before the form
        ' first shows.
        frmAssign_Activated(Nothing, Nothing)
    End Sub

End Class
