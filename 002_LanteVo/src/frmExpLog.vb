Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports LanteVo.BQTimeEntry

''' <summary>
''' The expense log: the expense entries of one employee, or of one project, over a time frame.
''' Entries are added, changed and deleted in gridEl and written to ExpenseLog with Save; the
''' charge of a row is its units times its cost plus its markup percent. Submit marks the selected
''' entries for approval (ApprovalStatus 1); submitted and approved entries are no longer changed
''' here.
''' </summary>
Partial Public Class frmExpLog
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmExpLog
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmExpLog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmExpLog()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmExpLog)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fda_EL As OleDbDataAdapter
    Private fdt_EL As DataTable
    Private fdt_Emp, fdt_Proj, fdt_Exp As DataTable
    Private fb_SelfOnly As Boolean
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fb_SelfOnly = gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso gi_ExpLogSec(4) = 0
        cmbViewBy.Items.AddRange(New Object() {gs_Employee_CusLabels(0), gs_Project_CusLabels(0)})
        cmbTimeFrame1.Items.AddRange(TEData.TimeFrames)
        cmbViewBy.Text = gs_Employee_CusLabels(0)
        cmbTimeFrame1.Text = "This Week"
        fp_ShowFrameDates()
        fdt_Emp = TEData.EmployeeList(cnGlobal, fb_SelfOnly)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_Exp = TEData.ExpenseList(cnGlobal)
        fp_FillViewCombo()
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        CType(TB.Tools("kAutoRefresh"), StateButtonTool).Checked = True
        If gb_SecurityOn AndAlso gi_ExpLogSec(2) = 0 Then TB.Tools("kDelete").SharedProps.Enabled = False
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend ReadOnly Property tbrEL() As UltraToolbarsManager
        Get
            Return TB
        End Get
    End Property

#Region "Filter"

    Private Function fp_ByProject() As Boolean
        Return cmbViewBy.Text = gs_Project_CusLabels(0)
    End Function

    Private Sub fp_FillViewCombo()
        lblEmp.Text = cmbViewBy.Text & ":"
        If fp_ByProject() Then
            TEData.BindCombo(cmbEmp, fdt_Proj, "ProjectID")
        Else
            TEData.BindCombo(cmbEmp, fdt_Emp, "EmployeeID")
        End If
    End Sub

    ''' <summary>A named time frame gives its dates; "Custom" takes them from dateFrom and dateTo.</summary>
    Private Sub fp_GetDates(ByRef pFrom As Date, ByRef pTo As Date)
        pFrom = dateFrom.Value.Date
        pTo = dateTo.Value.Date
        TEData.FrameDates(cmbTimeFrame1.Text, pFrom, pTo)
    End Sub

    Private Sub fp_ShowFrameDates()
        Dim ld_From, ld_To As Date
        fp_GetDates(ld_From, ld_To)
        If ld_From.Year > 1900 Then dateFrom.Value = ld_From
        If ld_To.Year < 2999 Then dateTo.Value = ld_To
    End Sub

    Private Sub cmbViewBy_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbViewBy.SelectionChangeCommitted
        cmbViewBy.Text = cmbViewBy.SelectedItem & ""
        fp_FillViewCombo()
        cmbEmp.Value = Nothing
        cmdRefresh_Click()
    End Sub

    Private Sub cmbTimeFrame1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeFrame1.SelectionChangeCommitted
        cmbTimeFrame1.Text = cmbTimeFrame1.SelectedItem & ""
        fp_ShowFrameDates()
        cmdRefresh_Click()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.CloseUp, dateTo.CloseUp
        cmbTimeFrame1.Text = "Custom"
        cmdRefresh_Click()
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        cmdRefresh_Click()
    End Sub

#End Region

#Region "Data"

    Private Function fp_Query(ByRef pArgs As List(Of Object)) As String
        Dim ld_From, ld_To As Date
        fp_GetDates(ld_From, ld_To)
        Dim ls_Where As String = " WHERE ELDate >= ? AND ELDate < ?"
        pArgs = New List(Of Object) From {ld_From, ld_To.AddDays(1)}
        If cmbEmp.Value & "" <> "" Then
            ls_Where &= If(fp_ByProject(), " AND ProjectID = ?", " AND EmployeeID = ?")
            pArgs.Add(cmbEmp.Value & "")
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
            fda_EL = TEData.Adapter(cnGlobal, "SELECT * FROM ExpenseLog" & ls_Where & " ORDER BY ELDate, EmployeeID", lo_Args.ToArray)
            fdt_EL = New DataTable("ExpenseLog")
            fda_EL.Fill(fdt_EL)
            fdt_EL.Columns("ELDate").DefaultValue = Date.Today
            If Not fp_ByProject() AndAlso cmbEmp.Value & "" <> "" Then fdt_EL.Columns("EmployeeID").DefaultValue = cmbEmp.Value & ""
            If fp_ByProject() AndAlso cmbEmp.Value & "" <> "" Then fdt_EL.Columns("ProjectID").DefaultValue = cmbEmp.Value & ""
            fs_Loaded = fp_Signature()
            gridEl.DataSource = fdt_EL
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Count and hours of the entries the filter finds, to see whether they changed.</summary>
    Private Function fp_Signature() As String
        Dim lo_Args As List(Of Object) = Nothing
        Dim ls_Where As String = fp_Query(lo_Args)
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(ELChgAmt), SUM(ApprovalStatus) FROM ExpenseLog" & ls_Where, lo_Args.ToArray)
        Return lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1) & "|" & lo_Table.Rows(0)(2)
    End Function

    ''' <summary>
    ''' Called by the main window's background refresh: with Auto Refresh on and nothing pending,
    ''' reloads the entries when others changed them.
    ''' </summary>
    Friend Sub fp_RefreshData()
        Try
            If Not CType(TB.Tools("kAutoRefresh"), StateButtonTool).Checked Then Exit Sub
            If fdt_EL Is Nothing OrElse fdt_EL.GetChanges IsNot Nothing Then Exit Sub
            If fp_Signature() <> fs_Loaded Then cmdRefresh_Click()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_AskSave() As Boolean
        If fdt_EL Is Nothing Then Return True
        gridEl.UpdateData()
        If fdt_EL.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the changes to the expense entries?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return fp_Save()
            Case DialogResult.No
                fdt_EL.RejectChanges()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>New rows get their key, date and charge; all changes are written back.</summary>
    Private Function fp_Save() As Boolean
        gridEl.UpdateData()
        If fdt_EL Is Nothing Then Return True
        Try
            For Each lo_Row As DataRow In fdt_EL.Rows
                If lo_Row.RowState = DataRowState.Added OrElse lo_Row.RowState = DataRowState.Modified Then
                    If lo_Row("EmployeeID") & "" = "" OrElse lo_Row("ProjectID") & "" = "" OrElse lo_Row("ExpID") & "" = "" Then
                        MessageBox.Show("Please select " & gs_Employee_CusLabels(0) & ", " & gs_Project_CusLabels(0) & " and " & gs_ExpenseCode_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                    If lo_Row.RowState = DataRowState.Added Then
                        lo_Row("ELID") = Guid.NewGuid
                        If fdt_EL.Columns.Contains("ApprovalStatus") Then lo_Row("ApprovalStatus") = 0
                        If IsDBNull(lo_Row("ELBillable")) Then lo_Row("ELBillable") = -1
                    End If
                    If lo_Row.RowState = DataRowState.Modified AndAlso Val(lo_Row("ApprovalStatus") & "") = 4 Then lo_Row("ApprovalStatus") = 0
                    lo_Row("ELChgAmt") = TEData.ExpenseCharge(lo_Row("ElUnits"), lo_Row("ELCost"), lo_Row("ELMarkup"))
                End If
            Next
            fda_EL.Update(fdt_EL)
            fdt_EL.AcceptChanges()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        fs_Loaded = fp_Signature()
        Return True
    End Function

    Friend Sub cmdSelAll_Click()
        For li As Integer = 0 To gridEl.Rows.Count - 1
            gridEl.Rows(li).Selected = True
        Next
    End Sub

    ''' <summary>Submits the selected entries not yet submitted (a rejected entry is submitted again once changed).</summary>
    Friend Sub cmdSubmit_Click()
        If Not fp_AskSave() Then Exit Sub
        Dim lo_IDs As New List(Of Object)
        For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridEl)
            Dim li_Status As Integer = CInt(Val(lo_Row.Cells("ApprovalStatus").Value & ""))
            If li_Status = 0 Then lo_IDs.Add(lo_Row.Cells("ELID").Value)
        Next
        If lo_IDs.Count = 0 Then
            MessageBox.Show(My.Resources.MsgNothingSelected, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        TEData.SetApproval(cnGlobal, "ExpenseLog", "ELID", lo_IDs, 1)
        For Each lo_Row As DataRow In fdt_EL.Rows
            If lo_Row.RowState <> DataRowState.Deleted AndAlso lo_IDs.Contains(lo_Row("ELID")) Then lo_Row("ApprovalStatus") = 1
        Next
        fdt_EL.AcceptChanges()
        fs_Loaded = fp_Signature()
        MessageBox.Show(lo_IDs.Count & " " & gs_ExpenseLog_CusLabels(0) & "(s) submitted for approval.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Grid"

    Private Sub gridEl_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridEl.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        TEData.ShowColumns(lo_Band, "ELDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "ExpID|" & gs_ExpenseCode_CusLabels(0), "ElUnits|Units", "ELCost|Cost", "ELMarkup|Markup %", "ELChgAmt|Charge", "ELBillable|Billable",
            "ELDescription|Description", "ApprovalStatus|Status")
        TEData.KeyValueList(e.Layout, lo_Band, "EmployeeID", fdt_Emp, "EmployeeID")
        TEData.KeyValueList(e.Layout, lo_Band, "ProjectID", fdt_Proj, "ProjectID")
        TEData.KeyValueList(e.Layout, lo_Band, "ExpID", fdt_Exp, "ExpID")
        TEData.ApprovalValueList(e.Layout, lo_Band)
        If lo_Band.Columns.Exists("ELChgAmt") Then lo_Band.Columns("ELChgAmt").CellActivation = Activation.NoEdit
        If lo_Band.Columns.Exists("ELBillable") Then lo_Band.Columns("ELBillable").Style = ColumnStyle.CheckBox
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>Submitted and approved entries are not changed.</summary>
    Private Sub gridEl_BeforeCellUpdate(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs) Handles gridEl.BeforeCellUpdate
        Dim li_Status As Integer = CInt(Val(e.Cell.Row.Cells("ApprovalStatus").Value & ""))
        If li_Status = 1 OrElse li_Status = 2 Then
            e.Cancel = True
            MessageBox.Show("Submitted or approved entries cannot be changed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub fp_DeleteSelected()
        Dim lo_Rows As List(Of UltraGridRow) = TEData.SelectedRows(gridEl)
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

    Private Sub gridEl_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles gridEl.BeforeRowsDeleted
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

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles TB.ToolClick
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
                TEData.ExportGrid(gridEl)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmExpLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If fdt_EL Is Nothing Then cmdRefresh_Click()
    End Sub

    Private Sub frmExpLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not fp_AskSave() Then e.Cancel = True
    End Sub

End Class
