' Lets a caller pick which of a project's unbilled expense entries go on a manual invoice. The
' caller calls fp_Pick, which loads the rows, shows this form modally and, once it has closed,
' returns the chosen rows. Only the OK tool fills the result; closing any other way returns
' Nothing.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Expense details for a manual invoice: a project's billable expenses not yet invoiced and not
''' rejected; the rows selected with Add to Invoice become invoice lines.
''' </summary>
Partial Public Class frmMIED
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmMIED
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmMIED
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMIED()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMIED)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' fdt_ED backs the grid. fdt_Picked is the result, reset on each pick so an earlier choice is
    ''' never returned.
    ''' </summary>
    Private fdt_ED As DataTable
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

    ''' <summary>Shows the project's unbilled expenses and returns the rows picked, or Nothing.</summary>
    Friend Function fp_Pick(ByVal pOwner As Form, ByVal pProjectID As String) As DataTable
        ' ApprovalStatus IS NULL is tested on its own because NULL <> 4 is not true in SQL, and
        ' without it entries with no status would be dropped. Rows come oldest first.
        fdt_ED = TEData.Table(cnGlobal, "SELECT ELID, ELDate, EmployeeID, ExpID, ElUnits, ELCost, ELChgAmt, ELDescription FROM ExpenseLog " &
            "WHERE ProjectID = ? AND TransactionID IS NULL AND ELBillable <> 0 AND (ApprovalStatus IS NULL OR ApprovalStatus <> 4) ORDER BY ELDate", pProjectID)
        gridED.DataSource = fdt_ED
        fdt_Picked = Nothing
        ' ShowDialog blocks until the form closes. The OK tool has set fdt_Picked by then.
        Me.ShowDialog(pOwner)
        Me.Owner = Nothing
        Return fdt_Picked
    End Function

    Private Sub gridED_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridED.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "ELDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ExpID|" & gs_ExpenseCode_CusLabels(0),
            "ElUnits|Units", "ELCost|Cost", "ELChgAmt|Charge", "ELDescription|Description")
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        ' Extended selection lets the user pick several rows with Ctrl or Shift.
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub tbrMIED_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbrMIED.ToolClick
        Select Case e.Tool.Key
            Case "kOK"
                ' Clone copies the columns but not the rows. Each selected grid row is matched to
                ' its DataRow by ELID through Equals on the boxed values, so both sides need the
                ' same type. With 3 of 20 rows selected, 60 comparisons import 3 rows in selection
                ' order. Selecting none returns an empty table, not Nothing.
                fdt_Picked = fdt_ED.Clone
                For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridED)
                    For Each lo_Data As DataRow In fdt_ED.Rows
                        If lo_Data("ELID").Equals(lo_Row.Cells("ELID").Value) Then fdt_Picked.ImportRow(lo_Data)
                    Next
                Next
                Me.Close()
            Case "kSelAll"
                ' Only selects the rows. The user still presses OK to return them.
                For li As Integer = 0 To gridED.Rows.Count - 1
                    gridED.Rows(li).Selected = True
                Next
            Case "Send to Excel"
                TEData.ExportGrid(gridED)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
