Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports LanteVo.BQTimeEntry

''' <summary>
''' The time card: the time entries of one employee, or of one project, over a time frame. Entries
''' are added, changed and deleted in gridTE and written to TimeEntry with Save; a new row is
''' recorded as any time entry is (hours evaluated, rates and billable flag found). Submit marks
''' the selected entries for approval (ApprovalStatus 1); submitted and approved entries are no
''' longer changed here.
''' </summary>
Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmTimeCard
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmTimeCard
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmTimeCard()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmTimeCard)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fda_TE As OleDbDataAdapter
    Private fdt_TE As DataTable
    Private fdt_Emp, fdt_Proj, fdt_AC As DataTable
    Private fb_SelfOnly As Boolean
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fb_SelfOnly = gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso gi_TimeEntrySec(4) = 0
        cmbViewBy.Items.AddRange(New Object() {gs_Employee_CusLabels(0), gs_Project_CusLabels(0)})
        cmbTimeFrame.Items.AddRange(TEData.TimeFrames)
        cmbViewBy.Text = gs_Employee_CusLabels(0)
        cmbTimeFrame.Text = "This Week"
        fp_ShowFrameDates()
        fdt_Emp = TEData.EmployeeList(cnGlobal, fb_SelfOnly)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_AC = TEData.ActivityList(cnGlobal)
        fp_FillViewCombo()
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        CType(TB.Tools("kAutoRefresh"), StateButtonTool).Checked = True
        If gb_SecurityOn AndAlso gi_TimeEntrySec(2) = 0 Then TB.Tools("kDelete").SharedProps.Enabled = False
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend ReadOnly Property tbrTC() As UltraToolbarsManager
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
        TEData.FrameDates(cmbTimeFrame.Text, pFrom, pTo)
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

    Private Sub cmbTimeFrame_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeFrame.SelectionChangeCommitted
        cmbTimeFrame.Text = cmbTimeFrame.SelectedItem & ""
        fp_ShowFrameDates()
        cmdRefresh_Click()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.CloseUp, dateTo.CloseUp
        cmbTimeFrame.Text = "Custom"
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
        Dim ls_Where As String = " WHERE TEDate >= ? AND TEDate < ?"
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
            fda_TE = TEData.Adapter(cnGlobal, "SELECT * FROM TimeEntry" & ls_Where & " ORDER BY TEDate, EmployeeID", lo_Args.ToArray)
            fdt_TE = New DataTable("TimeEntry")
            fda_TE.Fill(fdt_TE)
            fdt_TE.Columns("TEDate").DefaultValue = Date.Today
            If Not fp_ByProject() AndAlso cmbEmp.Value & "" <> "" Then fdt_TE.Columns("EmployeeID").DefaultValue = cmbEmp.Value & ""
            If fp_ByProject() AndAlso cmbEmp.Value & "" <> "" Then fdt_TE.Columns("ProjectID").DefaultValue = cmbEmp.Value & ""
            fs_Loaded = fp_Signature()
            gridTE.DataSource = fdt_TE
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Count and hours of the entries the filter finds, to see whether they changed.</summary>
    Private Function fp_Signature() As String
        Dim lo_Args As List(Of Object) = Nothing
        Dim ls_Where As String = fp_Query(lo_Args)
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(TEHours), SUM(ApprovalStatus) FROM TimeEntry" & ls_Where, lo_Args.ToArray)
        Return lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1) & "|" & lo_Table.Rows(0)(2)
    End Function

    ''' <summary>
    ''' Called by the main window's background refresh: with Auto Refresh on and nothing pending,
    ''' reloads the entries when others changed them.
    ''' </summary>
    Friend Sub fp_RefreshData()
        Try
            If Not CType(TB.Tools("kAutoRefresh"), StateButtonTool).Checked Then Exit Sub
            If fdt_TE Is Nothing OrElse fdt_TE.GetChanges IsNot Nothing Then Exit Sub
            If fp_Signature() <> fs_Loaded Then cmdRefresh_Click()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_AskSave() As Boolean
        If fdt_TE Is Nothing Then Return True
        gridTE.UpdateData()
        If fdt_TE.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the changes to the time entries?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return fp_Save()
            Case DialogResult.No
                fdt_TE.RejectChanges()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' New rows are recorded as time entries; changed and deleted rows are written back.
    ''' </summary>
    Private Function fp_Save() As Boolean
        gridTE.UpdateData()
        If fdt_TE Is Nothing Then Return True
        Dim lo_New As New List(Of DataRow)
        For Each lo_Row As DataRow In fdt_TE.Rows
            If lo_Row.RowState = DataRowState.Added Then lo_New.Add(lo_Row)
        Next
        For Each lo_Row As DataRow In fdt_TE.Rows
            If lo_Row.RowState = DataRowState.Modified AndAlso Val(lo_Row("ApprovalStatus") & "") = 4 Then lo_Row("ApprovalStatus") = 0
        Next
        Try
            For Each lo_Row As DataRow In lo_New
                Dim te As TimeEntry = TEData.NewTimeEntry(cnGlobal, lo_Row("EmployeeID") & "", lo_Row("ProjectID") & "", lo_Row("ActivityID") & "")
                te.TEHours = If(IsNumeric(lo_Row("TEHours")), CDbl(lo_Row("TEHours")), 0)
                te.aHours = te.TEHours
                te.TEDate = If(IsDate(lo_Row("TEDate")), CDate(lo_Row("TEDate")), Date.Today)
                te.StartTime = te.TEDate
                te.StopTime = te.TEDate
                te.Description = lo_Row("TEDescription") & ""
                If te.TEHours = 0 Then
                    MessageBox.Show(" Zero hour Time Entry is not allowed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If Not te.InsertTimeEntry() Then
                    MessageBox.Show(te.ReturnMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Time Entry ~" & Chr(246) & "~New~" & Chr(246) & "~" &
                    CStr(te.TEDate) & ":" & te.EmployeeID & ":" & te.ProjectID & ":" & te.ActivityID & ":" & CStr(te.TEHours))
                lo_Row.Delete()
            Next
            fda_TE.Update(fdt_TE)
            fdt_TE.AcceptChanges()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        If lo_New.Count > 0 Then cmdRefresh_Click()
        fs_Loaded = fp_Signature()
        Return True
    End Function

    Friend Sub cmdSelAll_Click()
        For li As Integer = 0 To gridTE.Rows.Count - 1
            gridTE.Rows(li).Selected = True
        Next
    End Sub

    ''' <summary>Submits the selected entries not yet submitted (a rejected entry is submitted again once changed).</summary>
    Friend Sub cmdSubmit_Click()
        If Not fp_AskSave() Then Exit Sub
        Dim lo_IDs As New List(Of Object)
        For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridTE)
            Dim li_Status As Integer = CInt(Val(lo_Row.Cells("ApprovalStatus").Value & ""))
            If li_Status = 0 Then lo_IDs.Add(lo_Row.Cells("TEID").Value)
        Next
        If lo_IDs.Count = 0 Then
            MessageBox.Show(My.Resources.MsgNothingSelected, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        TEData.SetApproval(cnGlobal, "TimeEntry", "TEID", lo_IDs, 1)
        For Each lo_Row As DataRow In fdt_TE.Rows
            If lo_Row.RowState <> DataRowState.Deleted AndAlso lo_IDs.Contains(lo_Row("TEID")) Then lo_Row("ApprovalStatus") = 1
        Next
        fdt_TE.AcceptChanges()
        fs_Loaded = fp_Signature()
        MessageBox.Show(lo_IDs.Count & " " & gs_TimeEntry_CusLabels(0) & "(s) submitted for approval.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Grid"

    Private Sub gridTE_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridTE.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        TEData.ShowColumns(lo_Band, "TEDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "ActivityID|" & gs_ActivityCode_CusLabels(0), "TEHours|Hours", "TEBillRate|Rate", "TEDescription|Description", "ApprovalStatus|Status")
        TEData.KeyValueList(e.Layout, lo_Band, "EmployeeID", fdt_Emp, "EmployeeID")
        TEData.KeyValueList(e.Layout, lo_Band, "ProjectID", fdt_Proj, "ProjectID")
        TEData.KeyValueList(e.Layout, lo_Band, "ActivityID", fdt_AC, "ActivityID")
        TEData.ApprovalValueList(e.Layout, lo_Band)
        lo_Band.Columns("TEBillRate").CellActivation = Activation.NoEdit
        lo_Band.Columns("TEBillRate").Format = "0.00"
        lo_Band.Columns("TEDescription").MaxLength = 100
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>Submitted and approved entries are not changed.</summary>
    Private Sub gridTE_BeforeCellUpdate(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs) Handles gridTE.BeforeCellUpdate
        Dim li_Status As Integer = CInt(Val(e.Cell.Row.Cells("ApprovalStatus").Value & ""))
        If li_Status = 1 OrElse li_Status = 2 Then
            e.Cancel = True
            MessageBox.Show("Submitted or approved entries cannot be changed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub fp_DeleteSelected()
        Dim lo_Rows As List(Of UltraGridRow) = TEData.SelectedRows(gridTE)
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

    Private Sub gridTE_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles gridTE.BeforeRowsDeleted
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
                TEData.ExportGrid(gridTE)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmTimeCard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If fdt_TE Is Nothing Then cmdRefresh_Click()
    End Sub

    Private Sub frmTimeCard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not fp_AskSave() Then e.Cancel = True
    End Sub

End Class
