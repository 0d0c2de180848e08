Option Strict Off
Option Explicit On

''' <summary>
''' The rights of an employee (SecurityTable: one row per module, its Settings the module's flags
''' separated by "|", 1 allowed, 0 denied). Only SUPERVISOR, or anyone while security is off,
''' changes them.
''' </summary>
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmSecurity
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date
    Private fb_Loading As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmSecurity
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmSecurity()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSecurity)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSecurity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            lblEmployee.Text = gs_Employee_CusLabels(0) & ":"
            lp_FillEmployees()
            fo_Data = New clsScreenData("SecurityTable", "SELECT * FROM SecurityTable WHERE EmployeeID=? ORDER BY ModuleID", "")
            fo_Data.gp_PrepareGrid(gridSecurity, "EmployeeID")
            If gridSecurity.DisplayLayout.Bands(0).Columns.Exists("ModuleID") Then
                ' The modules by the gi_MainSec index that opens them (mdlSecurity).
                Dim lVL As New Infragistics.Win.ValueList()
                Dim la() As String = {"0=Main", "1=Activities", "4=Billing Review", "5=Budgets", "6=Clients", "7=Company", "9=Employees", "10=Expense Log", _
                    "11=Service Fee Schedules", "12=Expense Fee Schedules", "16=Projects", "17=Reports", "21=Expenses", "22=Utilities", "29=Vendors", _
                    "30=Time Entry", "31=Timer", "32=Navigator", "33=Estimates", "34=Reminders", "35=Log Viewer", "38=Terms", "42=Project Journal", _
                    "45=Chart of Accounts", "48=Journal Categories", "49=PTO", "51=File Linking", "52=Assign", "54=Allocate Hours/Units", "57=Deposits"}
                For Each ls As String In la
                    lVL.ValueListItems.Add(CInt(ls.Split("="c)(0)), ls.Split("="c)(1))
                Next
                gridSecurity.DisplayLayout.Bands(0).Columns("ModuleID").ValueList = lVL
            End If
            Dim lb As Boolean = Not gb_SecurityOn OrElse gs_UserID.ToUpper = "SUPERVISOR"
            For Each ls As String In New String() {"kNew", "kSave", "kDelete"}
                TB.Tools(ls).SharedProps.Enabled = lb
            Next
            If Not lb Then gridSecurity.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            fb_Loading = False
            If cmbEmployee.Rows.Count > 0 Then cmbEmployee.Value = cmbEmployee.Rows(0).Cells("EmployeeID").Value
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    Private Sub lp_FillEmployees()
        cmbEmployee.DataSource = gf_GetDataTable("SELECT EmployeeID, EmpFName, EmpLName FROM Employee ORDER BY EmployeeID", cnGlobal)
        cmbEmployee.ValueMember = "EmployeeID"
        cmbEmployee.DisplayMember = "EmployeeID"
        fd_Loaded = Now
    End Sub

    Private Sub cmbEmployee_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmployee.ValueChanged
        If fb_Loading OrElse fo_Data Is Nothing Then Exit Sub
        If Not fo_Data.ConfirmClose(gridSecurity) Then Exit Sub
        fo_Data.Defaults("EmployeeID") = cmbEmployee.Value & ""
        fo_Data.Fill(cmbEmployee.Value & "")
    End Sub

    ''' <summary>Reads the employees again when they changed elsewhere (the timer calls it).</summary>
    Public Sub fp_AutoRefreshData()
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtEmployee OrElse fo_Data.HasChanges Then Exit Sub
        Dim lv As Object = cmbEmployee.Value
        fb_Loading = True
        lp_FillEmployees()
        cmbEmployee.Value = lv
        fb_Loading = False
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                If cmbEmployee.Value IsNot Nothing Then fo_Data.AddLine(gridSecurity)
            Case "kSave"
                ' The user's own rights follow at once.
                If fo_Data.Save(gridSecurity) Then gp_fillSecurityArrays()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridSecurity, "rights") Then gp_fillSecurityArrays()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmSecurity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridSecurity) Then e.Cancel = True
    End Sub

End Class
