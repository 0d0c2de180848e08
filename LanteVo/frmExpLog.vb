Option Strict Off
Option Explicit On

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
    Inherits frmEntryLogBase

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

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fp_Init(TB, gridEl, cmbViewBy, cmbTimeFrame1, cmbEmp, lblEmp, dateFrom, dateTo,
                "ExpenseLog", "ELID", "ELDate", "ELChgAmt", "ExpID", AddressOf TEData.ExpenseList, gi_ExpLogSec, "expense entries", gs_ExpenseLog_CusLabels)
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

    ''' <summary>New rows get their key, date and charge; all changes are written back.</summary>
    Protected Overrides Function fp_PrepareRows(ByVal pEntries As DataTable, ByRef pbReload As Boolean) As Boolean
        For Each lo_Row As DataRow In pEntries.Rows
            If lo_Row.RowState = DataRowState.Added OrElse lo_Row.RowState = DataRowState.Modified Then
                If lo_Row("EmployeeID") & "" = "" OrElse lo_Row("ProjectID") & "" = "" OrElse lo_Row("ExpID") & "" = "" Then
                    MessageBox.Show("Please select " & gs_Employee_CusLabels(0) & ", " & gs_Project_CusLabels(0) & " and " & gs_ExpenseCode_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If lo_Row.RowState = DataRowState.Added Then
                    lo_Row("ELID") = Guid.NewGuid
                    If pEntries.Columns.Contains("ApprovalStatus") Then lo_Row("ApprovalStatus") = 0
                    If IsDBNull(lo_Row("ELBillable")) Then lo_Row("ELBillable") = -1
                End If
                If lo_Row.RowState = DataRowState.Modified AndAlso Val(lo_Row("ApprovalStatus") & "") = 4 Then lo_Row("ApprovalStatus") = 0
                lo_Row("ELChgAmt") = TEData.ExpenseCharge(lo_Row("ElUnits"), lo_Row("ELCost"), lo_Row("ELMarkup"))
            End If
        Next
        Return True
    End Function

    Protected Overrides Sub fp_LayoutColumns(ByVal pBand As UltraGridBand)
        TEData.ShowColumns(pBand, "ELDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "ExpID|" & gs_ExpenseCode_CusLabels(0), "ElUnits|Units", "ELCost|Cost", "ELMarkup|Markup %", "ELChgAmt|Charge", "ELBillable|Billable",
            "ELDescription|Description", "ApprovalStatus|Status")
        If pBand.Columns.Exists("ELChgAmt") Then pBand.Columns("ELChgAmt").CellActivation = Activation.NoEdit
        If pBand.Columns.Exists("ELBillable") Then pBand.Columns("ELBillable").Style = ColumnStyle.CheckBox
    End Sub

End Class
