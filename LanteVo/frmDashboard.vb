' Shows a read-only grid of company figures, each worked out by one scalar query. lp_Fill builds a
' fresh two-column table (Figure, Value) and binds it. It runs on load, on every activation and on
' Refresh, so figures changed in other screens show on return. Hour figures sum TEHours from the
' first day of the current month or year with no upper date, so entries dated later in the period
' count too. Billable figures add the filter TEBill = -1.
Option Strict Off
Option Explicit On

''' <summary>The company at a glance: counts of projects, clients and employees and the hours entered this month and year.</summary>
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmDashboard
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmDashboard
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmDashboard()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmDashboard)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Takes the first column of the first row as the figure; pa_Values fill the ? placeholders in
    ''' order. SUM over no rows returns NULL, stored as 0: with no entries this month, "Hours this
    ''' month" shows 0.
    ''' </summary>
    Private Sub lp_Add(ByVal pdt As DataTable, ByVal psFigure As String, ByVal psSQL As String, ByVal ParamArray pa_Values() As Object)
        Dim lo As Object = clsScreenData.gf_Query(psSQL, pa_Values).Rows(0)(0)
        pdt.Rows.Add(psFigure, If(IsDBNull(lo), 0, CDbl(lo)))
    End Sub

    Private Sub frmDashboard_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lp_Fill()
    End Sub

    Private Sub frmDashboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        Me.Text = "Dashboard"
        ' The figures are computed, so the grid allows no editing or deleting.
        gridDashboard.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        gridDashboard.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lp_Fill()
    End Sub

    ''' <summary>Works the figures out afresh.</summary>
    Private Sub lp_Fill()
        Try
            ' Example: on 17 March, ld_Month is 1 March and ld_Year is 1 January; both are
            ' midnight, so every entry on those first days counts.
            Dim ld_Month As Date = New Date(Today.Year, Today.Month, 1)
            Dim ld_Year As Date = New Date(Today.Year, 1, 1)
            Dim ldt As New DataTable
            ldt.Columns.Add("Figure")
            ldt.Columns.Add("Value", GetType(Double))
            lp_Add(ldt, "Active " & gs_Project_CusLabels(0) & "s", "SELECT COUNT(*) FROM Project WHERE ProjectStatus=?", "Active")
            lp_Add(ldt, gs_Client_CusLabels(0) & "s", "SELECT COUNT(*) FROM Client")
            ' Counts only isSub = 0 rows, the same filter the employee screen uses.
            lp_Add(ldt, gs_Employee_CusLabels(0) & "s", "SELECT COUNT(*) FROM Employee WHERE isSub=0")
            lp_Add(ldt, "Hours this month", "SELECT SUM(TEHours) FROM TimeEntry WHERE TEDate>=?", ld_Month)
            lp_Add(ldt, "Billable hours this month", "SELECT SUM(TEHours) FROM TimeEntry WHERE TEDate>=? AND TEBill=-1", ld_Month)
            lp_Add(ldt, "Hours this year", "SELECT SUM(TEHours) FROM TimeEntry WHERE TEDate>=?", ld_Year)
            lp_Add(ldt, "Billable hours this year", "SELECT SUM(TEHours) FROM TimeEntry WHERE TEDate>=? AND TEBill=-1", ld_Year)
            ' A new table each time replaces the previous figures entirely.
            gridDashboard.DataSource = ldt
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                lp_Fill()
            Case "Export"
                clsScreenData.gp_Export(Me, gridDashboard)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
