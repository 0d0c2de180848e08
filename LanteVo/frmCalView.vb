' Builds a read-only weekly grid for the employee in cmbEmp by reading that week's TimeEntry rows.
' It turns them into one row per project and activity, with a column per day, a Total column and a
' final total row. The week runs from the Sunday on or before dateWeek. After each fill,
' fp_Signature records the employee, week start, entry count and hour sum in fs_Loaded.
' fp_RefreshData compares a fresh signature with it to decide whether the grid must be rebuilt.
' Changing the employee or the week, or using the toolbar, fills the grid again.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The calendar view of time: an employee's hours in one week, by project and activity and day,
''' with the day and week totals.
''' </summary>
Partial Public Class frmCalView
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmCalView
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmCalView
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCalView()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCalView)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fdt_Emp As DataTable
    ''' <summary>
    ''' Stays empty until the first fill, so the first refresh check always differs and fills.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
        ' The list is asked for with the flag set only when security is on, the user is not
        ' SUPERVISOR and gi_TimeEntrySec(4) is 0.
        fdt_Emp = TEData.EmployeeList(cnGlobal, gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso gi_TimeEntrySec(4) = 0)
        TEData.BindCombo(cmbEmp, fdt_Emp, "EmployeeID")
        ' The current user is preselected only when they appear in the list.
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        dateWeek.Value = Date.Today
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Function fp_WeekStart() As Date
        ' DayOfWeek counts Sunday as 0. For example, a Wednesday (3) moves back three days to the
        ' Sunday before; a Sunday stays as it is.
        Return dateWeek.Value.Date.AddDays(-CInt(dateWeek.Value.DayOfWeek))
    End Function

    Private Function fp_Signature() As String
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(TEHours) FROM TimeEntry WHERE EmployeeID = ? AND TEDate >= ? AND TEDate < ?",
            cmbEmp.Value & "", fp_WeekStart(), fp_WeekStart().AddDays(7))
        ' The signature changes when the employee or week changes, or when entries are added or
        ' removed, or their hours total changes.
        Return cmbEmp.Value & "|" & fp_WeekStart() & "|" & lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1)
    End Function

    ''' <summary>Called by the main window's background refresh: reloads the week when its entries changed.</summary>
    Friend Sub fp_RefreshData()
        Try
            ' Rebuilds only when the week's entries differ from those last shown.
            If fp_Signature() <> fs_Loaded Then fp_Fill()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>One row per project and activity with the hours of each day, and a total row.</summary>
    Private Sub fp_Fill()
        Try
            Dim ld_Start As Date = fp_WeekStart()
            Dim ldt_TE As DataTable = TEData.Table(cnGlobal, "SELECT ProjectID, ActivityID, TEDate, TEHours FROM TimeEntry WHERE EmployeeID = ? AND TEDate >= ? AND TEDate < ? ORDER BY ProjectID, ActivityID",
                cmbEmp.Value & "", ld_Start, ld_Start.AddDays(7))
            Dim ldt_Week As New DataTable("Week")
            ldt_Week.Columns.Add("ProjectID", GetType(String))
            ldt_Week.Columns.Add("ActivityID", GetType(String))
            ' Passes 0 to 6 create the day columns D0 to D6, and pass 7 creates Total. All are
            ' Doubles that default to 0, so the sums below start from zero.
            For li As Integer = 0 To 7
                ldt_Week.Columns.Add(If(li = 7, "Total", "D" & li), GetType(Double)).DefaultValue = 0.0
            Next
            ' The total row is added only after the loop, so the search for a project and activity
            ' row never matches it and it stays last.
            Dim lo_Total As DataRow = ldt_Week.NewRow
            lo_Total("ProjectID") = "Total"
            For Each lo_TE As DataRow In ldt_TE.Rows
                Dim lo_Row As DataRow = Nothing
                ' Finds the existing row for this project and activity; a new one is added only
                ' when none matches.
                For Each lo_Week As DataRow In ldt_Week.Rows
                    If lo_Week("ProjectID") & "" = lo_TE("ProjectID") & "" AndAlso lo_Week("ActivityID") & "" = lo_TE("ActivityID") & "" Then lo_Row = lo_Week
                Next
                If lo_Row Is Nothing Then
                    lo_Row = ldt_Week.NewRow
                    lo_Row("ProjectID") = lo_TE("ProjectID") & ""
                    lo_Row("ActivityID") = lo_TE("ActivityID") & ""
                    ldt_Week.Rows.Add(lo_Row)
                End If
                ' The column is the number of days since the week start; an entry on Tuesday gives
                ' D2. The query's date bounds keep this between D0 and D6.
                Dim ls_Day As String = "D" & (CDate(lo_TE("TEDate")).Date - ld_Start).Days
                ' Null or non-numeric hours count as 0.
                Dim ld_Hours As Double = If(IsNumeric(lo_TE("TEHours")), CDbl(lo_TE("TEHours")), 0.0)
                ' Each entry adds to its own row and to the total row, in both its day column and
                ' the Total column.
                For Each lo_Target As DataRow In New DataRow() {lo_Row, lo_Total}
                    lo_Target(ls_Day) = CDbl(lo_Target(ls_Day)) + ld_Hours
                    lo_Target("Total") = CDbl(lo_Target("Total")) + ld_Hours
                Next
            Next
            ldt_Week.Rows.Add(lo_Total)
            gridWV.DataSource = ldt_Week
            ' Read again after filling, so later refreshes compare against the data now shown.
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub gridWV_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridWV.InitializeLayout
        Dim ld_Start As Date = fp_WeekStart()
        With e.Layout.Bands(0)
            .Columns("ProjectID").Header.Caption = gs_Project_CusLabels(0)
            .Columns("ActivityID").Header.Caption = gs_ActivityCode_CusLabels(0)
            For li As Integer = 0 To 6
                ' Headers show the day name and day of month for each day from the week start.
                .Columns("D" & li).Header.Caption = ld_Start.AddDays(li).ToString("ddd d")
                .Columns("D" & li).Format = "0.00"
            Next
            .Columns("Total").Format = "0.00"
            ' Every column is set to no edit, so the grid is read-only.
            For li As Integer = 0 To .Columns.Count - 1
                .Columns(li).CellActivation = Activation.NoEdit
            Next
        End With
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fp_Fill()
            Case "kPrev"
                ' The week start is worked out again from the new date, so any day seven days away
                ' gives the next or previous week.
                dateWeek.Value = dateWeek.Value.AddDays(-7)
                fp_Fill()
            Case "kNext"
                dateWeek.Value = dateWeek.Value.AddDays(7)
                fp_Fill()
            Case "Excel"
                TEData.ExportGrid(gridWV)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        fp_Fill()
    End Sub

    Private Sub dateWeek_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateWeek.CloseUp
        fp_Fill()
    End Sub

    Private Sub frmCalView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_Fill()
    End Sub

End Class
