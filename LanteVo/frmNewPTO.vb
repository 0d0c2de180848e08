' Lets an employee request leave and follow its status. The constructor binds the employee, leave
' type and project lists and preselects the signed-in user if listed, with both dates set to
' today. Load and a new employee choice fill the grid with that employee's leave entries and store
' a signature of them. Activated takes a fresh signature and refills only when it differs. Submit
' validates the inputs, inserts one entry per weekday in the range, then refills the grid.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' A time off request: for each weekday from From to To, a time entry of the chosen leave
''' activity (COMP, VAC, SICK or HOL) with the hours per day, submitted for approval
''' (ApprovalStatus 1). Below, the employee's leave entries and their status.
''' </summary>
Partial Public Class frmNewPTO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The lists the combos are bound to; fp_Submit checks each chosen value against them, so text
    ''' typed into a combo that is not in its list is refused.
    ''' </summary>
    Private fdt_Emp, fdt_Type, fdt_Proj As DataTable
    ''' <summary>
    ''' Signature of what the grid shows, set by fp_FillGrid and compared by the Activated handler.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
        fp_FillLists()
        ' The user is preselected only when their ID is in the employee list.
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        dateFrom.Value = Date.Today
        dateTo.Value = Date.Today
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_FillLists()
        ' The second argument is True only when security is on and the trimmed, upper-cased user
        ' ID is not SUPERVISOR.
        fdt_Emp = TEData.EmployeeList(cnGlobal, gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR")
        fdt_Type = TEData.Table(cnGlobal, "SELECT ActivityID, ActivityDescription FROM Activity WHERE ActivityID IN (" & TEData.PTOActivitySql & ") AND (IsInActive = 0 OR IsInActive IS NULL) ORDER BY ActivityID")
        fdt_Proj = TEData.ProjectList(cnGlobal)
        TEData.BindCombo(cmbEmp, fdt_Emp, "EmployeeID")
        TEData.BindCombo(cmbType, fdt_Type, "ActivityID")
        TEData.BindCombo(cmbProj, fdt_Proj, "ProjectID")
    End Sub

    Private Function fp_Signature() As String
        ' Employee, entry count and sum of ApprovalStatus: two pending entries give "E1|2|2", and
        ' approving one (status 2) gives "E1|2|3", so a decision made elsewhere changes the
        ' signature.
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(ApprovalStatus) FROM TimeEntry WHERE EmployeeID = ? AND ActivityID IN (" & TEData.PTOActivitySql & ")", cmbEmp.Value & "")
        Return cmbEmp.Value & "|" & lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1)
    End Function

    Private Sub fp_FillGrid()
        Try
            gridPTO.DataSource = TEData.Table(cnGlobal, "SELECT TEID, TEDate, ActivityID, TEHours, TEDescription, ApprovalStatus FROM TimeEntry WHERE EmployeeID = ? AND ActivityID IN (" & TEData.PTOActivitySql & ") ORDER BY TEDate DESC", cmbEmp.Value & "")
            ' Taken right after the grid is filled, so it matches what is on screen.
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Also run by the main window's background refresh: shows decisions made meanwhile.</summary>
    Public Sub frmNewPTO_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Runs on every activation, but refills only on a changed signature; any error here is
            ' ignored, while fp_FillGrid reports its own errors.
            If fp_Signature() <> fs_Loaded Then fp_FillGrid()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fp_Submit()
        Dim ls_Msg As String = ""
        ' Checks run in order and only the first failure is shown; nothing is inserted when any
        ' fails.
        If Not TEData.InList(fdt_Emp, "EmployeeID", cmbEmp.Value) Then
            ls_Msg = "Please select " & gs_Employee_CusLabels(0) & " first."
        ElseIf Not TEData.InList(fdt_Type, "ActivityID", cmbType.Value) Then
            ls_Msg = "Please select the leave type first (activities COMP, VAC, SICK or HOL)."
        ElseIf Not TEData.InList(fdt_Proj, "ProjectID", cmbProj.Value) Then
            ls_Msg = "Please select " & gs_Project_CusLabels(0) & " first."
        ElseIf Not IsNumeric(txtHours.Text) OrElse CDbl(txtHours.Text) <= 0 Then
            ls_Msg = "Please enter hours in number."
        ElseIf dateTo.Value.Date < dateFrom.Value.Date Then
            ls_Msg = "The To date is before the From date."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim li_Days As Integer = 0
        Try
            Dim ld_Day As Date = dateFrom.Value.Date
            ' Inclusive range: Friday to Monday visits four days, skips Saturday and Sunday, and
            ' writes two entries, each with the full hours.
            While ld_Day <= dateTo.Value.Date
                If ld_Day.DayOfWeek <> DayOfWeek.Saturday AndAlso ld_Day.DayOfWeek <> DayOfWeek.Sunday Then
                    Dim te As TimeEntry = TEData.NewTimeEntry(cnGlobal, cmbEmp.Value & "", cmbProj.Value & "", cmbType.Value & "")
                    te.TEHours = CDbl(txtHours.Text)
                    te.aHours = te.TEHours
                    te.TEDate = ld_Day
                    ' Start and stop are both the bare date, with no time part.
                    te.StartTime = ld_Day
                    te.StopTime = ld_Day
                    te.Description = txtDesc.Text
                    ' Status 1 is what frmPTO lists as Pending.
                    te.ApprovalStatus = 1
                    ' The first failed insert ends the loop; days already inserted stay and are
                    ' counted.
                    If Not te.InsertTimeEntry() Then
                        MessageBox.Show(te.ReturnMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit While
                    End If
                    li_Days += 1
                End If
                ld_Day = ld_Day.AddDays(1)
            End While
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
        ' Refilled even after a failure, so the grid shows what was actually written.
        fp_FillGrid()
        If li_Days > 0 Then
            MessageBox.Show("Time off requested for " & li_Days & " day(s).", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub gridPTO_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridPTO.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "TEDate|Date", "ActivityID|Leave type", "TEHours|Hours", "TEDescription|Description", "ApprovalStatus|Status")
        TEData.ApprovalValueList(e.Layout, e.Layout.Bands(0))
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            ' Every column is read-only; the grid only shows entries.
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSubmit"
                fp_Submit()
            Case "kNew"
                ' Clears description and dates but keeps employee, leave type, project and hours
                ' for the next request.
                txtDesc.Text = ""
                dateFrom.Value = Date.Today
                dateTo.Value = Date.Today
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        fp_FillGrid()
    End Sub

    Private Sub frmNewPTO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_FillGrid()
    End Sub

End Class
