' Lists the time or expense entries waiting for approval (ApprovalStatus 1), for every employee or
' for the one picked in cmbEmp, in a read-only grid. Both queries give their columns the same
' aliases. This lets the grid layout and fp_SetStatus handle either kind by the same names.
' Approve and Reject write a new status to the selected entries through TEData.SetApproval, then
' refill, so decided entries drop off the list. Every query uses Conn, which is the caller's
' myConn when it is set and cnGlobal otherwise.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The reviewer: time or expense entries submitted for approval (ApprovalStatus 1), of all
''' employees or of one; Approve sets the selected entries to 2, Reject to 4.
''' </summary>
Partial Public Class frmReviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>The company connection, set by the caller before Show.</summary>
    Friend myConn As OleDbConnection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The type list holds the company's own terms for time and expense. The rest of the screen
        ' tells them apart by this text.
        cmbType.Items.AddRange(New Object() {gs_TimeEntry_CusLabels(0), gs_ExpenseLog_CusLabels(0)})
        cmbType.Text = gs_TimeEntry_CusLabels(0)
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Function Conn() As OleDbConnection
        ' If myConn is Nothing, the global connection is used.
        Return If(myConn, cnGlobal)
    End Function

    Private Function fp_IsTime() As Boolean
        ' Any text other than the expense term counts as time, so time is the default.
        Return cmbType.Text <> gs_ExpenseLog_CusLabels(0)
    End Function

    Private Sub fp_Fill()
        Try
            Dim ls_Sql As String
            ' Entries are sorted by employee, then by date.
            Dim ls_Order As String = If(fp_IsTime(), " ORDER BY EmployeeID, TEDate", " ORDER BY EmployeeID, ELDate")
            If fp_IsTime() Then
                ' The aliases EntryID, EntryDate, ItemID and Amount let both tables share one grid
                ' layout and one status update.
                ls_Sql = "SELECT TEID AS EntryID, TEDate AS EntryDate, EmployeeID, ProjectID, ActivityID AS ItemID, TEHours AS Amount, TEDescription AS Description FROM TimeEntry WHERE ApprovalStatus = 1"
            Else
                ls_Sql = "SELECT ELID AS EntryID, ELDate AS EntryDate, EmployeeID, ProjectID, ExpID AS ItemID, ELChgAmt AS Amount, ELDescription AS Description FROM ExpenseLog WHERE ApprovalStatus = 1"
            End If
            ' An empty pick shows the entries of all employees.
            If cmbEmp.Value & "" <> "" Then
                ' The query already has a WHERE, so the employee is added with AND. The "?" takes
                ' the picked ID.
                gridReview.DataSource = TEData.Table(Conn, ls_Sql & " AND EmployeeID = ?" & ls_Order, cmbEmp.Value & "")
            Else
                gridReview.DataSource = TEData.Table(Conn, ls_Sql & ls_Order)
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub fp_SetStatus(ByVal pStatus As Integer)
        ' The IDs are gathered before any update, because fp_Fill replaces the grid's rows
        ' afterwards.
        Dim lo_IDs As New List(Of Object)
        For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridReview)
            lo_IDs.Add(lo_Row.Cells("EntryID").Value)
        Next
        ' With nothing selected the user is told, and no status is written.
        If lo_IDs.Count = 0 Then
            MessageBox.Show(My.Resources.MsgNothingSelected, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' EntryID holds TEID or ELID, so the table and key column must match the type now shown.
        If fp_IsTime() Then
            TEData.SetApproval(Conn, "TimeEntry", "TEID", lo_IDs, pStatus)
        Else
            TEData.SetApproval(Conn, "ExpenseLog", "ELID", lo_IDs, pStatus)
        End If
        ' After the refill, entries whose status is no longer 1 no longer appear.
        fp_Fill()
    End Sub

    Private Sub gridReview_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridReview.InitializeLayout
        ' Column headers follow the type shown: activity and hours for time, expense code and
        ' charge for expenses.
        TEData.ShowColumns(e.Layout.Bands(0), "EntryDate|Date", "EmployeeID|" & gs_Employee_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "ItemID|" & If(fp_IsTime(), gs_ActivityCode_CusLabels(0), gs_ExpenseCode_CusLabels(0)), "Amount|" & If(fp_IsTime(), "Hours", "Charge"), "Description|Description")
        ' Every column is made read-only, so the screen can only approve or reject entries, never
        ' edit them.
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        ' Extended row selection lets the user pick several entries for one approve or reject.
        e.Layout.Override.SelectTypeRow = SelectType.Extended
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fp_Fill()
            Case "kSelAll"
                ' Selecting every row lets one approve or reject cover the whole list.
                For li As Integer = 0 To gridReview.Rows.Count - 1
                    gridReview.Rows(li).Selected = True
                Next
            Case "kApprove"
                fp_SetStatus(2)
            Case "kReject"
                fp_SetStatus(4)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbType.SelectionChangeCommitted
        ' fp_IsTime reads Text, so Text is set from the committed item before the refill.
        cmbType.Text = cmbType.SelectedItem & ""
        fp_Fill()
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        fp_Fill()
    End Sub

    Private Sub frmReviewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The employee list is bound before the first fill. Its empty value at start means all
        ' employees.
        TEData.BindCombo(cmbEmp, TEData.EmployeeList(Conn), "EmployeeID")
        fp_Fill()
    End Sub

End Class
