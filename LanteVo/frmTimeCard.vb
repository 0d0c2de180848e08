Option Strict Off
Option Explicit On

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
    Inherits frmEntryLogBase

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

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fp_Init(TB, gridTE, cmbViewBy, cmbTimeFrame, cmbEmp, lblEmp, dateFrom, dateTo,
                "TimeEntry", "TEID", "TEDate", "TEHours", "ActivityID", AddressOf TEData.ActivityList, gi_TimeEntrySec, "time entries", gs_TimeEntry_CusLabels)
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

    ''' <summary>
    ''' New rows are recorded as time entries; changed and deleted rows are written back.
    ''' </summary>
    Protected Overrides Function fp_PrepareRows(ByVal pEntries As DataTable, ByRef pbReload As Boolean) As Boolean
        Dim lo_New As New List(Of DataRow)
        For Each lo_Row As DataRow In pEntries.Rows
            If lo_Row.RowState = DataRowState.Added Then lo_New.Add(lo_Row)
        Next
        pbReload = lo_New.Count > 0
        For Each lo_Row As DataRow In pEntries.Rows
            If lo_Row.RowState = DataRowState.Modified AndAlso Val(lo_Row("ApprovalStatus") & "") = 4 Then lo_Row("ApprovalStatus") = 0
        Next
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
        Return True
    End Function

    Protected Overrides Sub fp_LayoutColumns(ByVal pBand As UltraGridBand)
        TEData.ShowColumns(pBand, "TEDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "ActivityID|" & gs_ActivityCode_CusLabels(0), "TEHours|Hours", "TEBillRate|Rate", "TEDescription|Description", "ApprovalStatus|Status")
        pBand.Columns("TEBillRate").CellActivation = Activation.NoEdit
        pBand.Columns("TEBillRate").Format = "0.00"
        pBand.Columns("TEDescription").MaxLength = 100
    End Sub

End Class
