' Takes one expense at a time from the entry fields, checks it against the loaded employee,
' project and expense lists, and inserts it as a new ExpenseLog row. After the insert it clears
' the amount fields and reloads the grid with the employee's entries for the Sunday-to-Saturday
' week of the chosen date. The lists are filled in the constructor and filled again on activation
' when any shared change stamp is newer than fd_ListsLoaded. The grid is read again only when the
' week's signature differs from the one stored at its last load.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The simple expense log: one expense at a time (employee, project, expense code, date, units,
''' cost per unit, description, billable) written to ExpenseLog; below it the employee's expenses
''' of that week.
''' </summary>
Partial Public Class frmSimpleEL
    Inherits System.Windows.Forms.Form

    Private fdt_Emp, fdt_Proj, fdt_Exp As DataTable
    ''' <summary>
    ''' Compared on activation with the global project, expense and employee change stamps.
    ''' </summary>
    Private fd_ListsLoaded As Date
    ''' <summary>
    ''' Signature of what the grid shows; it starts empty, so the first activation check always
    ''' differs.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
        lblExp.Text = gs_ExpenseCode_CusLabels(0) & ":"
        fp_FillLists()
        ' The current user is preselected only when the possibly narrowed employee list holds that
        ' ID.
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        dateEL.Value = Date.Today
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_FillLists()
        ' The second argument is True only when security is on, the user is not SUPERVISOR and
        ' right 4 of gi_ExpLogSec is 0.
        fdt_Emp = TEData.EmployeeList(cnGlobal, gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" AndAlso gi_ExpLogSec(4) = 0)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_Exp = TEData.ExpenseList(cnGlobal)
        For Each lo_Pair As Tuple(Of UltraCombo, DataTable, String) In {Tuple.Create(cmbEmp, fdt_Emp, "EmployeeID"), Tuple.Create(cmbProj, fdt_Proj, "ProjectID"), Tuple.Create(cmbExp, fdt_Exp, "ExpID")}
            ' The selection from before the rebind is put back only if the new list still holds
            ' it; otherwise the combo is left empty.
            Dim lo_Value As Object = lo_Pair.Item1.Value
            TEData.BindCombo(lo_Pair.Item1, lo_Pair.Item2, lo_Pair.Item3)
            lo_Pair.Item1.Value = If(TEData.InList(lo_Pair.Item2, lo_Pair.Item3, lo_Value), lo_Value, Nothing)
        Next
        fd_ListsLoaded = Now
    End Sub

    Private Function fp_WeekStart() As Date
        ' DayOfWeek counts Sunday as 0, so a Wednesday (3) goes back three days to its Sunday; the
        ' queries then take that Sunday up to, but not including, the next Sunday.
        Return dateEL.Value.Date.AddDays(-CInt(dateEL.Value.DayOfWeek))
    End Function

    Private Function fp_Signature() As String
        ' Count, charge total and approval-status total change when a row is added, deleted,
        ' recharged or approved. Changes that leave all three and the key equal, such as a new
        ' description, keep the same signature.
        Dim lo_Table As DataTable = TEData.Table(cnGlobal, "SELECT COUNT(*), SUM(ELChgAmt), SUM(ApprovalStatus) FROM ExpenseLog WHERE EmployeeID = ? AND ELDate >= ? AND ELDate < ?",
            cmbEmp.Value & "", fp_WeekStart(), fp_WeekStart().AddDays(7))
        Return cmbEmp.Value & "|" & fp_WeekStart() & "|" & lo_Table.Rows(0)(0) & "|" & lo_Table.Rows(0)(1) & "|" & lo_Table.Rows(0)(2)
    End Function

    Private Sub fp_FillGrid()
        Try
            gridEL.DataSource = TEData.Table(cnGlobal, "SELECT ELID, ELDate, ProjectID, ExpID, ElUnits, ELCost, ELChgAmt, ELDescription, ApprovalStatus FROM ExpenseLog WHERE EmployeeID = ? AND ELDate >= ? AND ELDate < ? ORDER BY ELDate",
                cmbEmp.Value & "", fp_WeekStart(), fp_WeekStart().AddDays(7))
            ' Stored only after a successful load, so after a failure the next activation tries
            ' again.
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Also run by the main window's background refresh: reloads what others changed.</summary>
    Public Sub frmSimpleEL_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If fd_ListsLoaded < g_dtProject OrElse fd_ListsLoaded < g_dtExpense OrElse fd_ListsLoaded < g_dtEmployee Then fp_FillLists()
            ' Errors are swallowed because this also runs from the background refresh, where no
            ' dialog should appear.
            If fp_Signature() <> fs_Loaded Then fp_FillGrid()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        Dim ls_Msg As String = ""
        ' The checks run in order and only the first failure is reported; the combos must hold
        ' values present in the current lists.
        If Not TEData.InList(fdt_Emp, "EmployeeID", cmbEmp.Value) Then
            ls_Msg = "Please select " & gs_Employee_CusLabels(0) & " first."
        ElseIf Not TEData.InList(fdt_Proj, "ProjectID", cmbProj.Value) Then
            ls_Msg = "Please select " & gs_Project_CusLabels(0) & " first."
        ElseIf Not TEData.InList(fdt_Exp, "ExpID", cmbExp.Value) Then
            ls_Msg = "Please select " & gs_ExpenseCode_CusLabels(0) & " first."
        ElseIf Not IsNumeric(txtUnits.Text) OrElse Not IsNumeric(txtCost.Text) Then
            ls_Msg = "Please enter units and cost in numbers."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Try
            Dim ld_Now As Date = Now
            ' Markup is fixed at 0 both in ELMarkup and in the charge calculation; billable is
            ' stored as -1 or 0, and new rows start at approval status 0.
            TEData.InsertRow(cnGlobal, "ExpenseLog", New Dictionary(Of String, Object) From {
                {"ELID", Guid.NewGuid}, {"EmployeeID", cmbEmp.Value & ""}, {"ProjectID", cmbProj.Value & ""}, {"ExpID", cmbExp.Value & ""},
                {"ELDate", dateEL.Value.Date}, {"ElUnits", CDec(txtUnits.Text)}, {"ELCost", CDec(txtCost.Text)}, {"ELMarkup", 0D},
                {"ELChgAmt", TEData.ExpenseCharge(txtUnits.Text, txtCost.Text, 0)}, {"ELBillable", If(chkBillable.Checked, -1, 0)},
                {"ELDescription", txtDesc.Text}, {"ApprovalStatus", 0}, {"LastUpdated", ld_Now}, {"LastUpdatedBy", gs_UserID}})
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Expense Log ~" & Chr(246) & "~New~" & Chr(246) & "~" &
                CStr(dateEL.Value.Date) & ":" & cmbEmp.Value & ":" & cmbProj.Value & ":" & cmbExp.Value & ":" & txtUnits.Text)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        ' Employee, project, expense code and date are kept, so the next expense for the same week
        ' needs only the amounts. The grid reload also refreshes the stored signature.
        fp_New()
        fp_FillGrid()
        Return True
    End Function

    Private Sub fp_New()
        txtUnits.Text = ""
        txtCost.Text = ""
        txtDesc.Text = ""
        chkBillable.Checked = True
    End Sub

    Private Sub gridEL_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridEL.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "ELDate|Date", "ProjectID|" & gs_Project_CusLabels(0), "ExpID|" & gs_ExpenseCode_CusLabels(0),
            "ElUnits|Units", "ELCost|Cost", "ELChgAmt|Charge", "ELDescription|Description", "ApprovalStatus|Status")
        TEData.ApprovalValueList(e.Layout, e.Layout.Bands(0))
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            ' Each column is made read-only, so the grid only shows the week's entries.
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                If fp_Save() Then MessageBox.Show(gs_ExpenseLog_CusLabels(0) & " saved successfully.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case "kNew"
                fp_New()
            Case "kRefresh"
                fp_FillLists()
                fp_FillGrid()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        ' Fires when the drop-down closes, not on every keystroke in the combo.
        fp_FillGrid()
    End Sub

    Private Sub dateEL_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateEL.ValueChanged
        ' The constructor sets the date before the form is shown; the Visible check leaves the
        ' first load to the Load handler.
        If Me.Visible Then fp_FillGrid()
    End Sub

    Private Sub frmSimpleEL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_FillGrid()
    End Sub

End Class
