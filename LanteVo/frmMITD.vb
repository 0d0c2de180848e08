' Lets a caller pick which of a project's unbilled time entries go on a manual invoice, and
' provides Charge to price such an entry. The caller calls fp_Pick, which loads the rows, shows
' this form modally and, after it closes, returns the chosen rows. Only the OK tool fills the
' result; closing any other way returns Nothing. The returned rows keep TEHours, TEBillRate and
' WUD, which is what Charge reads.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Time details for a manual invoice: a project's billable time entries not yet invoiced and not
''' rejected; the rows selected with Add to Invoice become invoice lines.
''' </summary>
Partial Public Class frmMITD
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmMITD
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmMITD
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMITD()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMITD)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' fdt_TD backs the grid. fdt_Picked is the result, reset on each pick so an earlier choice is
    ''' never returned.
    ''' </summary>
    Private fdt_TD As DataTable
    Private fdt_Picked As DataTable

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>The charge of a time entry: hours times rate times write-up/down (1 when empty).</summary>
    Friend Shared Function Charge(ByVal pRow As DataRow) As Decimal
        ' Hours or rate that is empty or not numeric counts as 0, giving a charge of 0. An empty
        ' WUD counts as 1. For example, 2.5 h × 80 × 1.1 = 220.00, and with no WUD the charge is
        ' 200.00. Math.Round rounds a midpoint to the even digit, so 0.125 becomes 0.12.
        Dim ld_Hours As Decimal = If(IsNumeric(pRow("TEHours")), CDec(pRow("TEHours")), 0D)
        Dim ld_Rate As Decimal = If(IsNumeric(pRow("TEBillRate")), CDec(pRow("TEBillRate")), 0D)
        Dim ld_WUD As Decimal = If(IsNumeric(pRow("WUD")), CDec(pRow("WUD")), 1D)
        Return Math.Round(ld_Hours * ld_Rate * ld_WUD, 2)
    End Function

    ''' <summary>Shows the project's unbilled time and returns the rows picked, or Nothing.</summary>
    Friend Function fp_Pick(ByVal pOwner As Form, ByVal pProjectID As String) As DataTable
        ' ApprovalStatus IS NULL is tested on its own because NULL <> 4 is not true in SQL. TEID
        ' and WUD are selected although they are not listed as columns below: TEID is used for
        ' matching and WUD for Charge.
        fdt_TD = TEData.Table(cnGlobal, "SELECT TEID, TEDate, EmployeeID, ActivityID, TEHours, TEBillRate, WUD, TEDescription FROM TimeEntry " &
            "WHERE ProjectID = ? AND TransactionID IS NULL AND TEBill <> 0 AND (ApprovalStatus IS NULL OR ApprovalStatus <> 4) ORDER BY TEDate", pProjectID)
        gridTD.DataSource = fdt_TD
        fdt_Picked = Nothing
        ' ShowDialog blocks until the form closes. The OK tool has set fdt_Picked by then.
        Me.ShowDialog(pOwner)
        Me.Owner = Nothing
        Return fdt_Picked
    End Function

    Private Sub gridTD_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridTD.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "TEDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ActivityID|" & gs_ActivityCode_CusLabels(0),
            "TEHours|Hours", "TEBillRate|Rate", "TEDescription|Description")
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        ' Extended selection lets the user pick several rows with Ctrl or Shift.
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub tbrMITD_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbrMITD.ToolClick
        Select Case e.Tool.Key
            Case "kOK"
                ' Clone copies the columns but not the rows. Each selected grid row is matched to
                ' its DataRow by TEID through Equals on the boxed values, so both sides need the
                ' same type. Rows are imported in selection order, and selecting none returns an
                ' empty table, not Nothing.
                fdt_Picked = fdt_TD.Clone
                For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridTD)
                    For Each lo_Data As DataRow In fdt_TD.Rows
                        If lo_Data("TEID").Equals(lo_Row.Cells("TEID").Value) Then fdt_Picked.ImportRow(lo_Data)
                    Next
                Next
                Me.Close()
            Case "kSelAll"
                ' Only selects the rows. The user still presses OK to return them.
                For li As Integer = 0 To gridTD.Rows.Count - 1
                    gridTD.Rows(li).Selected = True
                Next
            Case "Send to Excel"
                TEData.ExportGrid(gridTD)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
