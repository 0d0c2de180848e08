Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports LanteVo.BQTimeEntry

''' <summary>
''' What the time card (frmTimeCard) and the expense log (frmExpLog) share: the entries of one
''' employee, or of one project, over a time frame, read from one table into the grid, added,
''' changed and deleted there and written back with Save. Submit marks the selected entries for
''' approval (ApprovalStatus 1); submitted and approved entries are no longer changed here. Each
''' screen hands its controls, table and columns to fp_Init, and shows its columns and prepares
''' its changed rows itself.
''' </summary>
Public Class frmEntryLogBase
    Inherits System.Windows.Forms.Form

    Private WithEvents fo_TB As UltraToolbarsManager
    Private WithEvents fo_Grid As UltraGrid
    Private WithEvents fo_ViewBy As ComboBox
    Private WithEvents fo_TimeFrame As ComboBox
    Private WithEvents fo_Emp As UltraCombo
    Private WithEvents fo_From As DateTimePicker
    Private WithEvents fo_To As DateTimePicker
    Private fo_EmpLabel As Label
    Private fs_Table, fs_IDColumn, fs_DateColumn, fs_AmountColumn, fs_ItemColumn, fs_Entries As String
    Private fa_EntryLabels() As String

    Private fda_Entries As OleDbDataAdapter
    Private fdt_Entries As DataTable
    Private fdt_Emp, fdt_Proj, fdt_Items As DataTable
    Private fo_ItemList As Func(Of OleDbConnection, DataTable)
    Private fd_ListsLoaded As Date
    Private fb_SelfOnly As Boolean
    Private fs_Loaded As String = ""

    ''' <summary>
    ''' Called by the screen once its controls are made: psTable holds the entries (key psIDColumn,
    ''' date psDateColumn, psAmountColumn summed to see whether others changed them), psItemColumn
    ''' is the activity or expense code whose list pItemList reads; pa_Sec the screen's rights;
    ''' psEntries names the entries in the save question, pa_EntryLabels in the submit message.
    ''' </summary>
    Protected Sub fp_Init(ByVal pTB As UltraToolbarsManager, ByVal pGrid As UltraGrid, ByVal pViewBy As ComboBox, ByVal pTimeFrame As ComboBox,
                          ByVal pEmp As UltraCombo, ByVal pEmpLabel As Label, ByVal pFrom As DateTimePicker, ByVal pTo As DateTimePicker,
                          ByVal psTable As String, ByVal psIDColumn As String, ByVal psDateColumn As String, ByVal psAmountColumn As String,
                          ByVal psItemColumn As String, ByVal pItemList As Func(Of OleDbConnection, DataTable),
                          ByVal pa_Sec() As Integer, ByVal psEntries As String, ByVal pa_EntryLabels() As String)
        fo_TB = pTB : fo_Grid = pGrid : fo_ViewBy = pViewBy : fo_TimeFrame = pTimeFrame
        fo_Emp = pEmp : fo_EmpLabel = pEmpLabel : fo_From = pFrom : fo_To = pTo
        fs_Table = psTable : fs_IDColumn = psIDColumn : fs_DateColumn = psDateColumn : fs_AmountColumn = psAmountColumn
        fs_ItemColumn = psItemColumn : fs_Entries = psEntries : fa_EntryLabels = pa_EntryLabels
        fb_SelfOnly = gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso pa_Sec(4) = 0
        fo_ViewBy.Items.AddRange(New Object() {gs_Employee_CusLabels(0), gs_Project_CusLabels(0)})
        fo_TimeFrame.Items.AddRange(TEData.TimeFrames)
        fo_ViewBy.Text = gs_Employee_CusLabels(0)
        fo_TimeFrame.Text = "This Week"
        fp_ShowFrameDates()
        fo_ItemList = pItemList
        fp_FillLists()
        fp_FillViewCombo()
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then fo_Emp.Value = gs_UserID
        CType(fo_TB.Tools("kAutoRefresh"), StateButtonTool).Checked = True
        If gb_SecurityOn AndAlso pa_Sec(2) = 0 Then fo_TB.Tools("kDelete").SharedProps.Enabled = False
    End Sub

#Region "Filter"

    Private Function fp_ByProject() As Boolean
        Return fo_ViewBy.Text = gs_Project_CusLabels(0)
    End Function

    ''' <summary>Reads the employee, project and item lists the screen offers.</summary>
    Private Sub fp_FillLists()
        fdt_Emp = TEData.EmployeeList(cnGlobal, fb_SelfOnly)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_Items = fo_ItemList(cnGlobal)
        fd_ListsLoaded = Now
    End Sub

    ''' <summary>Coming back to the screen, the lists are read again when others changed them.</summary>
    Private Sub frmEntryLogBase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_ItemList Is Nothing OrElse {g_dtEmployee, g_dtProject, g_dtActivity, g_dtExpense}.Max() <= fd_ListsLoaded Then Exit Sub
        Dim lo_Value As Object = fo_Emp.Value
        fp_FillLists()
        fp_FillViewCombo()
        fo_Emp.Value = lo_Value
        fp_ValueLists(fo_Grid.DisplayLayout)
    End Sub

    Private Sub fp_FillViewCombo()
        fo_EmpLabel.Text = fo_ViewBy.Text & ":"
        If fp_ByProject() Then
            TEData.BindCombo(fo_Emp, fdt_Proj, "ProjectID")
        Else
            TEData.BindCombo(fo_Emp, fdt_Emp, "EmployeeID")
        End If
    End Sub

    ''' <summary>A named time frame gives its dates; "Custom" takes them from dateFrom and dateTo.</summary>
    Private Sub fp_GetDates(ByRef pFrom As Date, ByRef pTo As Date)
        pFrom = fo_From.Value.Date
        pTo = fo_To.Value.Date
        TEData.FrameDates(fo_TimeFrame.Text, pFrom, pTo)
    End Sub

    Private Sub fp_ShowFrameDates()
        TEData.ShowFrameDates(fo_TimeFrame.Text, fo_From, fo_To)
    End Sub

    Private Sub cmbViewBy_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles fo_ViewBy.SelectionChangeCommitted
        fo_ViewBy.Text = fo_ViewBy.SelectedItem & ""
        fp_FillViewCombo()
        fo_Emp.Value = Nothing
        cmdRefresh_Click()
    End Sub

    Private Sub cmbTimeFrame_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles fo_TimeFrame.SelectionChangeCommitted
        fo_TimeFrame.Text = fo_TimeFrame.SelectedItem & ""
        fp_ShowFrameDates()
        cmdRefresh_Click()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles fo_From.CloseUp, fo_To.CloseUp
        fo_TimeFrame.Text = "Custom"
        cmdRefresh_Click()
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles fo_Emp.AfterCloseUp
        cmdRefresh_Click()
    End Sub

#End Region

#Region "Data"

    Private Function fp_Query(ByRef pArgs As List(Of Object)) As String
        Dim ld_From, ld_To As Date
        fp_GetDates(ld_From, ld_To)
        Dim ls_Where As String = " WHERE " & fs_DateColumn & " >= ? AND " & fs_DateColumn & " < ?"
        pArgs = New List(Of Object) From {ld_From, ld_To.AddDays(1)}
        If fo_Emp.Value & "" <> "" Then
            ls_Where &= If(fp_ByProject(), " AND ProjectID = ?", " AND EmployeeID = ?")
            pArgs.Add(fo_Emp.Value & "")
        End If
        If fb_SelfOnly Then
            ls_Where &= " AND EmployeeID = ?"
            pArgs.Add(gs_UserID)
        End If
        Return ls_Where
    End Function

    ''' <summary>Loads the entries of the chosen employee or project and time frame.</summary>
    Friend Sub cmdRefresh_Click()
        If Not fp_AskSave() Then Exit Sub
        Try
            Dim lo_Args As List(Of Object) = Nothing
            Dim ls_Where As String = fp_Query(lo_Args)
            fda_Entries = TEData.Adapter(cnGlobal, "SELECT * FROM " & fs_Table & ls_Where & " ORDER BY " & fs_DateColumn & ", EmployeeID", lo_Args.ToArray)
            fdt_Entries = New DataTable(fs_Table)
            fda_Entries.Fill(fdt_Entries)
            fdt_Entries.Columns(fs_DateColumn).DefaultValue = Date.Today
            If Not fp_ByProject() AndAlso fo_Emp.Value & "" <> "" Then fdt_Entries.Columns("EmployeeID").DefaultValue = fo_Emp.Value & ""
            If fp_ByProject() AndAlso fo_Emp.Value & "" <> "" Then fdt_Entries.Columns("ProjectID").DefaultValue = fo_Emp.Value & ""
            fs_Loaded = fp_Signature()
            fo_Grid.DataSource = fdt_Entries
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Count and amount of the entries the filter finds, to see whether they changed.</summary>
    Private Function fp_Signature() As String
        Dim lo_Args As List(Of Object) = Nothing
        Dim ls_Where As String = fp_Query(lo_Args)
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(" & fs_AmountColumn & "), SUM(ApprovalStatus) FROM " & fs_Table & ls_Where, lo_Args.ToArray)
        Return lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1) & "|" & lo_Table.Rows(0)(2)
    End Function

    ''' <summary>
    ''' Called by the main window's background refresh: with Auto Refresh on and nothing pending,
    ''' reloads the entries when others changed them.
    ''' </summary>
    Friend Sub fp_RefreshData()
        Try
            If Not CType(fo_TB.Tools("kAutoRefresh"), StateButtonTool).Checked Then Exit Sub
            If fdt_Entries Is Nothing OrElse fdt_Entries.GetChanges IsNot Nothing Then Exit Sub
            If fp_Signature() <> fs_Loaded Then cmdRefresh_Click()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_AskSave() As Boolean
        If fdt_Entries Is Nothing Then Return True
        fo_Grid.UpdateData()
        If fdt_Entries.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the changes to the " & fs_Entries & "?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return fp_Save()
            Case DialogResult.No
                fdt_Entries.RejectChanges()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The screen's own work on the added and changed rows of the entries before they are written
    ''' back; False stops the save. pbReload is set when the entries are to be read again after it.
    ''' </summary>
    Protected Overridable Function fp_PrepareRows(ByVal pEntries As DataTable, ByRef pbReload As Boolean) As Boolean
        Return True
    End Function

    Private Function fp_Save() As Boolean
        fo_Grid.UpdateData()
        If fdt_Entries Is Nothing Then Return True
        Dim lb_Reload As Boolean = False
        Try
            If Not fp_PrepareRows(fdt_Entries, lb_Reload) Then Return False
            fda_Entries.Update(fdt_Entries)
            fdt_Entries.AcceptChanges()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        If lb_Reload Then cmdRefresh_Click()
        fs_Loaded = fp_Signature()
        Return True
    End Function

    Friend Sub cmdSelAll_Click()
        For li As Integer = 0 To fo_Grid.Rows.Count - 1
            fo_Grid.Rows(li).Selected = True
        Next
    End Sub

    ''' <summary>Submits the selected entries not yet submitted (a rejected entry is submitted again once changed).</summary>
    Friend Sub cmdSubmit_Click()
        If Not fp_AskSave() Then Exit Sub
        Dim lo_IDs As New List(Of Object)
        For Each lo_Row As UltraGridRow In TEData.SelectedRows(fo_Grid)
            Dim li_Status As Integer = CInt(Val(lo_Row.Cells("ApprovalStatus").Value & ""))
            If li_Status = 0 Then lo_IDs.Add(lo_Row.Cells(fs_IDColumn).Value)
        Next
        If lo_IDs.Count = 0 Then
            MessageBox.Show(My.Resources.MsgNothingSelected, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        TEData.SetApproval(cnGlobal, fs_Table, fs_IDColumn, lo_IDs, 1)
        For Each lo_Row As DataRow In fdt_Entries.Rows
            If lo_Row.RowState <> DataRowState.Deleted AndAlso lo_IDs.Contains(lo_Row(fs_IDColumn)) Then lo_Row("ApprovalStatus") = 1
        Next
        fdt_Entries.AcceptChanges()
        fs_Loaded = fp_Signature()
        MessageBox.Show(lo_IDs.Count & " " & fa_EntryLabels(0) & "(s) submitted for approval.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Grid"

    ''' <summary>The screen shows and formats its own columns.</summary>
    Protected Overridable Sub fp_LayoutColumns(ByVal pBand As UltraGridBand)
    End Sub

    Private Sub gridEntries_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles fo_Grid.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        fp_LayoutColumns(lo_Band)
        fp_ValueLists(e.Layout)
        TEData.ApprovalValueList(e.Layout, lo_Band)
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>The grid offers the employees, projects and items read.</summary>
    Private Sub fp_ValueLists(ByVal pLayout As UltraGridLayout)
        If pLayout.Bands.Count = 0 Then Exit Sub
        TEData.KeyValueList(pLayout, pLayout.Bands(0), "EmployeeID", fdt_Emp, "EmployeeID")
        TEData.KeyValueList(pLayout, pLayout.Bands(0), "ProjectID", fdt_Proj, "ProjectID")
        TEData.KeyValueList(pLayout, pLayout.Bands(0), fs_ItemColumn, fdt_Items, fs_ItemColumn)
    End Sub

    ''' <summary>Submitted and approved entries are not changed.</summary>
    Private Sub gridEntries_BeforeCellUpdate(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs) Handles fo_Grid.BeforeCellUpdate
        Dim li_Status As Integer = CInt(Val(e.Cell.Row.Cells("ApprovalStatus").Value & ""))
        If li_Status = 1 OrElse li_Status = 2 Then
            e.Cancel = True
            MessageBox.Show("Submitted or approved entries cannot be changed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub fp_DeleteSelected()
        Dim lo_Rows As List(Of UltraGridRow) = TEData.SelectedRows(fo_Grid)
        If lo_Rows.Count = 0 Then Exit Sub
        For Each lo_Row As UltraGridRow In lo_Rows
            Dim li_Status As Integer = CInt(Val(lo_Row.Cells("ApprovalStatus").Value & ""))
            If li_Status = 1 OrElse li_Status = 2 Then
                MessageBox.Show("Submitted or approved entries cannot be deleted.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next
        If MessageBox.Show("Delete the selected entries?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        For Each lo_Row As UltraGridRow In lo_Rows
            lo_Row.Delete()
        Next
        fp_Save()
    End Sub

    Private Sub gridEntries_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles fo_Grid.BeforeRowsDeleted
        For Each lo_Row As UltraGridRow In e.Rows
            Dim li_Status As Integer = CInt(Val(lo_Row.Cells("ApprovalStatus").Value & ""))
            If li_Status = 1 OrElse li_Status = 2 Then
                e.Cancel = True
                MessageBox.Show("Submitted or approved entries cannot be deleted.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next
    End Sub

#End Region

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles fo_TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                cmdRefresh_Click()
            Case "kSave"
                fp_Save()
            Case "kDelete"
                fp_DeleteSelected()
            Case "kSelAll"
                cmdSelAll_Click()
            Case "kSubmit"
                cmdSubmit_Click()
            Case "Excel"
                TEData.ExportGrid(fo_Grid)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmEntryLogBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If fdt_Entries Is Nothing Then cmdRefresh_Click()
    End Sub

    Private Sub frmEntryLogBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not fp_AskSave() Then e.Cancel = True
    End Sub

End Class
