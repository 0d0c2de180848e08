' A one-entry time card. The user picks an employee, a project and an activity from lists that
' fp_FillLists loads, then enters a date, hours, a description and a memo, and fp_Save records
' them as a TimeEntry through TEData. gridTE shows, read-only, the chosen employee's entries for
' the Sunday-to-Saturday week that holds the chosen date. fs_Loaded keeps a signature of that
' week's rows from when the grid was last filled. Activated recomputes the signature and reloads
' the grid only when it differs. It refills the lists only when a global project, activity or
' employee stamp is newer than fd_ListsLoaded.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The simple time card: one time entry at a time (employee, project, activity, date, hours,
''' description, memo), recorded as any time entry is; below it the employee's entries of that week.
''' </summary>
Partial Public Class frmSimpleTC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tables behind the three combos. fp_Save also checks the chosen values against them, so a
    ''' value that is typed but not listed is refused.
    ''' </summary>
    Private fdt_Emp, fdt_Proj, fdt_AC As DataTable
    ''' <summary>
    ''' Time of the last list load, compared in Activated with g_dtProject, g_dtActivity and
    ''' g_dtEmployee.
    ''' </summary>
    Private fd_ListsLoaded As Date
    ''' <summary>
    ''' Signature from fp_Signature at the last grid fill. It starts as "", which any computed
    ''' signature differs from.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Each label uses the first custom label of its list, followed by a colon.
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
        lblAC.Text = gs_ActivityCode_CusLabels(0) & ":"
        ' The lists must be bound before the default employee can be set and checked.
        fp_FillLists()
        ' The signed-in user is preselected only when the employee list contains that user, which
        ' depends on the list limit applied in fp_FillLists.
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        ' Setting the date raises dateTE_ValueChanged, but the form isn't visible yet, so the
        ' first grid fill is left to Load.
        dateTE.Value = Date.Today
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_FillLists()
        ' The employee list is requested with its limit flag True only when security is on, the
        ' user isn't SUPERVISOR and time-entry right 4 is 0.
        fdt_Emp = TEData.EmployeeList(cnGlobal, gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso gi_TimeEntrySec(4) = 0)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_AC = TEData.ActivityList(cnGlobal)
        ' Each tuple pairs a combo with its table and key column, so all three are rebound and
        ' revalidated the same way.
        For Each lo_Pair As Tuple(Of UltraCombo, DataTable, String) In {Tuple.Create(cmbEmp, fdt_Emp, "EmployeeID"), Tuple.Create(cmbProj, fdt_Proj, "ProjectID"), Tuple.Create(cmbAC, fdt_AC, "ActivityID")}
            ' The current value is read before BindCombo and restored only if the new table still
            ' holds it. A value no longer listed leaves the combo empty.
            Dim lo_Value As Object = lo_Pair.Item1.Value
            TEData.BindCombo(lo_Pair.Item1, lo_Pair.Item2, lo_Pair.Item3)
            lo_Pair.Item1.Value = If(TEData.InList(lo_Pair.Item2, lo_Pair.Item3, lo_Value), lo_Value, Nothing)
        Next
        ' Stamped after all three lists are bound, so Activated refills only after a later change
        ' elsewhere.
        fd_ListsLoaded = Now
    End Sub

    ''' <summary>
    ''' DayOfWeek counts from Sunday = 0. A Wednesday (3) goes back 3 days to Sunday, and a Sunday
    ''' stays as it is.
    ''' </summary>
    Private Function fp_WeekStart() As Date
        Return dateTE.Value.Date.AddDays(-CInt(dateTE.Value.DayOfWeek))
    End Function

    Private Function fp_Signature() As String
        ' The week is the half-open range from week start up to week start + 7 days. The row
        ' count, hour sum and status sum change when an entry is added, removed, re-hoursed or
        ' changes status, but not when only its other columns change.
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(TEHours), SUM(ApprovalStatus) FROM TimeEntry WHERE EmployeeID = ? AND TEDate >= ? AND TEDate < ?",
            cmbEmp.Value & "", fp_WeekStart(), fp_WeekStart().AddDays(7))
        ' The joined string also differs when the employee or the week changes, so Activated
        ' reloads after either.
        Return cmbEmp.Value & "|" & fp_WeekStart() & "|" & lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1) & "|" & lo_Table.Rows(0)(2)
    End Function

    ''' <summary>The employee's entries in the week of the chosen date.</summary>
    Private Sub fp_FillGrid()
        Try
            ' Uses the same employee and half-open week range as fp_Signature, sorted by date.
            gridTE.DataSource = TEData.Table(cnGlobal, "SELECT TEID, TEDate, ProjectID, ActivityID, TEHours, TEDescription, ApprovalStatus FROM TimeEntry WHERE EmployeeID = ? AND TEDate >= ? AND TEDate < ? ORDER BY TEDate",
                cmbEmp.Value & "", fp_WeekStart(), fp_WeekStart().AddDays(7))
            ' Taken right after the fill, so the next Activated reloads only if the week's data
            ' changes after this point.
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            ' On failure the grid keeps its old source and fs_Loaded keeps its old value.
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Also run by the main window's background refresh: reloads what others changed.</summary>
    Public Sub frmSimpleTC_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Reloading the lists costs three queries, so it happens only when a global stamp is
            ' newer than the last load.
            If fd_ListsLoaded < g_dtProject OrElse fd_ListsLoaded < g_dtActivity OrElse fd_ListsLoaded < g_dtEmployee Then fp_FillLists()
            ' Errors here are swallowed because this also runs from the background refresh, where
            ' no message should appear.
            If fp_Signature() <> fs_Loaded Then fp_FillGrid()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure wins. The method returns True only after a
    ''' successful insert, after which the inputs are cleared and the grid is reloaded.
    ''' </summary>
    Private Function fp_Save() As Boolean
        Dim ls_Msg As String = ""
        If Not TEData.InList(fdt_Emp, "EmployeeID", cmbEmp.Value) Then
            ls_Msg = "Please select " & gs_Employee_CusLabels(0) & " first."
        ElseIf Not TEData.InList(fdt_Proj, "ProjectID", cmbProj.Value) Then
            ls_Msg = "Please select " & gs_Project_CusLabels(0) & " first."
        ElseIf Not TEData.InList(fdt_AC, "ActivityID", cmbAC.Value) Then
            ls_Msg = "Please select " & gs_ActivityCode_CusLabels(0) & " first."
        ElseIf Not IsNumeric(txtHours.Text) Then
            ls_Msg = "Please enter hours in number."
        ElseIf CDbl(txtHours.Text) = 0 Then
            ls_Msg = " Zero hour Time Entry is not allowed."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Try
            ' Start and stop times are both set to midnight of the chosen date, because this form
            ' records a duration, not clock times.
            Dim te As TimeEntry = TEData.NewTimeEntry(cnGlobal, cmbEmp.Value & "", cmbProj.Value & "", cmbAC.Value & "")
            te.TEHours = CDbl(txtHours.Text)
            te.aHours = te.TEHours
            te.TEDate = dateTE.Value.Date
            te.StartTime = te.TEDate
            te.StopTime = te.TEDate
            te.Description = txtDesc.Text
            ' The memo is stored as RTF only when it holds visible text; a blank memo is stored as
            ' "".
            te.Memo = If(txtMemo.Text.Trim = "", "", txtMemo.Rtf)
            ' When the insert is refused, its ReturnMessage is shown and the inputs are kept so
            ' the user can correct them.
            If Not te.InsertTimeEntry() Then
                MessageBox.Show(te.ReturnMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            ' Event log line: the user, the section and the action separated by Chr(246) markers,
            ' then date:employee:project:activity:hours.
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Time Entry ~" & Chr(246) & "~New~" & Chr(246) & "~" &
                CStr(te.TEDate) & ":" & te.EmployeeID & ":" & te.ProjectID & ":" & te.ActivityID & ":" & CStr(te.TEHours))
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        ' Only hours, description and memo are cleared. Employee, project, activity and date stay
        ' for the next entry. The grid reload also renews fs_Loaded.
        fp_New()
        fp_FillGrid()
        Return True
    End Function

    Private Sub fp_New()
        txtHours.Text = ""
        txtDesc.Text = ""
        txtMemo.Text = ""
    End Sub

    Private Sub gridTE_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridTE.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "TEDate|Date", "ProjectID|" & gs_Project_CusLabels(0), "ActivityID|" & gs_ActivityCode_CusLabels(0),
            "TEHours|Hours", "TEDescription|Description", "ApprovalStatus|Status")
        TEData.ApprovalValueList(e.Layout, e.Layout.Bands(0))
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            ' Every column is read-only: the grid only displays the week, and entries are added
            ' through fp_Save.
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                ' The success message appears only when fp_Save returns True; fp_Save has already
                ' shown any failure.
                If fp_Save() Then MessageBox.Show(gs_TimeEntry_CusLabels(0) & " saved successfully.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case "kNew"
                fp_New()
            Case "kRefresh"
                ' Refresh reloads the lists unconditionally, then the grid, which also renews the
                ' signature.
                fp_FillLists()
                fp_FillGrid()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        ' Runs when the dropdown closes. A value typed without opening the list doesn't reload the
        ' grid here.
        fp_FillGrid()
    End Sub

    Private Sub dateTE_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateTE.ValueChanged
        ' The Visible guard skips the date set in the constructor; Load does the first fill.
        If Me.Visible Then fp_FillGrid()
    End Sub

    Private Sub frmSimpleTC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_FillGrid()
    End Sub

End Class
