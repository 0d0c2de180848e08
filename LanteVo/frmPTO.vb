' Lets an approver review leave entries filtered by the status chosen in cmbStatus. Approve and
' Reject collect the TEIDs of the selected rows, hand them to TEData.SetApproval with status 2 or
' 4, and refill. The grid is refilled on load, on every activation, on a committed status choice
' and on Refresh.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Time off requests: the leave entries (time entries of the COMP, VAC, SICK and HOL activities)
''' pending approval, or approved, rejected or all; Approve and Reject set the selected ones.
''' </summary>
Partial Public Class frmPTO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filter choices; fp_Fill maps each to an ApprovalStatus condition.
    ''' </summary>
    Private ReadOnly fs_Status() As String = {"Pending", "Approved", "Rejected", "All"}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cmbStatus.Items.AddRange(fs_Status)
        cmbStatus.Text = "Pending"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_Fill()
        Try
            Dim ls_Sql As String = "SELECT TEID, TEDate, EmployeeID, ActivityID, ProjectID, TEHours, TEDescription, ApprovalStatus FROM TimeEntry WHERE ActivityID IN (" & TEData.PTOActivitySql & ")"
            ' Approved is 2, Rejected 4, All adds no condition, and anything else falls to Pending
            ' (1); the comparison is case-sensitive, so "approved" typed in lower case lists
            ' pending entries.
            Select Case cmbStatus.Text
                Case "Approved"
                    ls_Sql &= " AND ApprovalStatus = 2"
                Case "Rejected"
                    ls_Sql &= " AND ApprovalStatus = 4"
                Case "All"
                Case Else
                    ls_Sql &= " AND ApprovalStatus = 1"
            End Select
            gridPTO.DataSource = TEData.Table(cnGlobal, ls_Sql & " ORDER BY EmployeeID, TEDate")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub fp_SetStatus(ByVal pStatus As Integer)
        Dim lo_IDs As New List(Of Object)
        ' Only the TEID of each selected row is needed for the update.
        For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridPTO)
            lo_IDs.Add(lo_Row.Cells("TEID").Value)
        Next
        ' With nothing selected, a message is shown and the database is not touched.
        If lo_IDs.Count = 0 Then
            MessageBox.Show(My.Resources.MsgNothingSelected, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        TEData.SetApproval(cnGlobal, "TimeEntry", "TEID", lo_IDs, pStatus)
        ' Refilling drops entries whose new status no longer matches the filter.
        fp_Fill()
    End Sub

    Private Sub gridPTO_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridPTO.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "TEDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ActivityID|Leave type",
            "ProjectID|" & gs_Project_CusLabels(0), "TEHours|Hours", "TEDescription|Description", "ApprovalStatus|Status")
        TEData.ApprovalValueList(e.Layout, e.Layout.Bands(0))
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        ' Extended selection lets one Approve or Reject apply to many rows.
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fp_Fill()
            Case "kSelAll"
                For li As Integer = 0 To gridPTO.Rows.Count - 1
                    gridPTO.Rows(li).Selected = True
                Next
            Case "kApprove"
                fp_SetStatus(2)
            Case "kReject"
                fp_SetStatus(4)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbStatus_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStatus.SelectionChangeCommitted
        ' fp_Fill reads Text, so it is set from the chosen item before filling.
        cmbStatus.Text = cmbStatus.SelectedItem & ""
        fp_Fill()
    End Sub

    ''' <summary>
    ''' Refills on every activation, so requests submitted meanwhile appear.
    ''' </summary>
    Private Sub frmPTO_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        fp_Fill()
    End Sub

    Private Sub frmPTO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmPTO_Activated(Nothing, Nothing)
    End Sub

End Class
