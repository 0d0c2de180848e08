Option Strict Off
Option Explicit On

''' <summary>
''' Who and what may be used on a project (ProjectControl: its employees, activities and expense
''' items) or, in the employee role, what an employee may use (EmployeeControl: projects,
''' activities and expense items). cmbViewBy chooses which of the two is shown; the main menu
''' opens the project role with cmbViewBy hidden.
''' </summary>
Partial Public Class frmprojectCtrl
    Inherits System.Windows.Forms.Form

    Private Shared m_ProjectInstance As frmprojectCtrl
    Private Shared m_EmployeeInstance As frmprojectCtrl
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date
    Private fb_Loading As Boolean
    Private fb_EmpControl As Boolean

    ''' <summary>The open screen of the role: True the employee control, False the project control.</summary>
    Public Shared Function DefInstance(ByVal pbEmpControl As Boolean) As frmprojectCtrl
        If pbEmpControl Then
            If m_EmployeeInstance Is Nothing OrElse m_EmployeeInstance.IsDisposed Then m_EmployeeInstance = New frmprojectCtrl With {.RoleisEmpControl = True}
            Return m_EmployeeInstance
        End If
        If m_ProjectInstance Is Nothing OrElse m_ProjectInstance.IsDisposed Then m_ProjectInstance = New frmprojectCtrl
        Return m_ProjectInstance
    End Function

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Dim ldt As New DataTable
        ldt.Columns.Add("ViewBy")
        ldt.Rows.Add(gs_Project_CusLabels(0))
        ldt.Rows.Add(gs_Employee_CusLabels(0))
        cmbViewBy.DataSource = ldt
        cmbViewBy.ValueMember = "ViewBy"
        cmbViewBy.DisplayMember = "ViewBy"
    End Sub

    ''' <summary>True for the employee control, whose records are an employee's EmployeeControl rows.</summary>
    Public Property RoleisEmpControl() As Boolean
        Get
            Return fb_EmpControl
        End Get
        Set(ByVal value As Boolean)
            fb_EmpControl = value
            If cmbViewBy.Rows.Count > 1 Then cmbViewBy.SelectedRow = cmbViewBy.Rows(If(value, 1, 0))
        End Set
    End Property

    ''' <summary>True when the company has no projects (the menu then says so instead of opening the screen).</summary>
    Public ReadOnly Property NoProjects() As Boolean
        Get
            Return gf_ExecuteQueryScalar("SELECT COUNT(*) FROM Project", cnGlobal, True) = "0"
        End Get
    End Property

    Private Sub frmprojectCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        If cmbViewBy.SelectedRow Is Nothing Then RoleisEmpControl = fb_EmpControl
        If Not fb_EmpControl Then Me.Text = gs_Project_CusLabels(0) & " Control" Else Me.Text = gs_Employee_CusLabels(0) & " Control"
        lp_FillIDs()
    End Sub

    Private Sub cmbViewBy_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbViewBy.ValueChanged
        fb_EmpControl = (cmbViewBy.SelectedRow IsNot Nothing AndAlso cmbViewBy.SelectedRow.Index = 1)
        If Me.Visible Then lp_FillIDs()
    End Sub

    ''' <summary>The projects (or employees) whose control rows can be shown.</summary>
    Private Sub lp_FillIDs()
        Try
            fb_Loading = True
            lblID.Text = If(fb_EmpControl, gs_Employee_CusLabels(0), gs_Project_CusLabels(0)) & ":"
            If fb_EmpControl Then
                cmbID.DataSource = gf_GetDataTable("SELECT EmployeeID AS ID, EmpLName AS Name FROM Employee ORDER BY EmployeeID", cnGlobal)
            Else
                cmbID.DataSource = gf_GetDataTable("SELECT ProjectID AS ID, ProjectName AS Name FROM Project ORDER BY ProjectID", cnGlobal)
            End If
            cmbID.ValueMember = "ID"
            cmbID.DisplayMember = "ID"
            fd_Loaded = Now
            fb_Loading = False
            If cmbID.Rows.Count > 0 Then cmbID.Value = cmbID.Rows(0).Cells("ID").Value Else lp_ShowControls("")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    Private Sub cmbID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbID.ValueChanged
        If fb_Loading Then Exit Sub
        lp_ShowControls(cmbID.Value & "")
    End Sub

    ''' <summary>
    ''' Shows the control rows of the project or employee. ControlType 1 is an employee (of a
    ''' project) or a project (of an employee), 2 an activity and 3 an expense item.
    ''' </summary>
    Private Sub lp_ShowControls(ByVal psID As String)
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridControl) Then Exit Sub
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
        Dim ls_Table As String = If(fb_EmpControl, "EmployeeControl", "ProjectControl")
        Dim ls_Key As String = If(fb_EmpControl, "EmployeeID", "ProjectID")
        fo_Data = New clsScreenData(ls_Table, "SELECT * FROM " & ls_Table & " WHERE " & ls_Key & "=? ORDER BY ControlType, ControlID", psID)
        fo_Data.Defaults(ls_Key) = psID
        fo_Data.Defaults("ControlType") = 1
        fo_Data.gp_PrepareGrid(gridControl, ls_Key)
        If gridControl.DisplayLayout.Bands(0).Columns.Exists("ControlType") Then
            Dim lVL As New Infragistics.Win.ValueList()
            lVL.ValueListItems.Add(1, If(fb_EmpControl, gs_Project_CusLabels(0), gs_Employee_CusLabels(0)))
            lVL.ValueListItems.Add(2, gs_ActivityCode_CusLabels(0))
            lVL.ValueListItems.Add(3, gs_ExpenseCode_CusLabels(0))
            gridControl.DisplayLayout.Bands(0).Columns("ControlType").ValueList = lVL
        End If
        ' The IDs of every kind in one list; the type column tells which is meant.
        clsScreenData.gp_SetLookup(gridControl, "ControlID", If(fb_EmpControl, "SELECT ProjectID, ProjectName FROM Project", "SELECT EmployeeID, EmpLName FROM Employee") & _
                                   " UNION SELECT ActivityID, ActivityDescription FROM Activity UNION SELECT ExpID, ExpDescription FROM Expense")
        clsScreenData.gp_ApplyRights(TB, gridControl, gi_ProjectSec)
    End Sub

    ''' <summary>Reads the lists again when the projects or employees changed elsewhere (the timer calls it).</summary>
    Public Sub frmprojectCtrl_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fo_Data.HasChanges Then Exit Sub
        If fd_Loaded < If(fb_EmpControl, g_dtEmployee, g_dtProject) Then
            Dim lv As Object = cmbID.Value
            lp_FillIDs()
            If lv IsNot Nothing Then cmbID.Value = lv
        End If
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                If fo_Data Is Nothing OrElse cmbID.Value Is Nothing Then Exit Sub
                fo_Data.AddLine(gridControl)
            Case "kSave"
                If fo_Data IsNot Nothing AndAlso fo_Data.Save(gridControl) Then lp_Stamp()
            Case "kDelete"
                If fo_Data IsNot Nothing AndAlso fo_Data.DeleteSelected(gridControl, "rows") Then lp_Stamp()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        If fo_Data.Table.TableName = "EmployeeControl" Then
            g_dtEmployee = Now
            ff_WriteSettings("GENERAL", "G_DTEMPLOYEE", Now.ToUniversalTime)
        Else
            g_dtProject = Now
            ff_WriteSettings("GENERAL", "G_DTPROJECT", Now.ToUniversalTime)
        End If
        fd_Loaded = Now
    End Sub

    Private Sub frmprojectCtrl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridControl) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
