Option Strict Off
Option Explicit On

''' <summary>
''' The rights of an employee, one line per right of each module of mdlSecurity's map (a module is
''' the gi_MainSec index that opens it; SecurityTable keeps its flags in Settings separated by "|",
''' 1 allowed, 0 denied, a missing flag allowed). In module 0 the first part is the password, which
''' is kept as it is; Set Password changes it. SUPERVISOR, listed first, has every right and only a
''' password here. Only SUPERVISOR, or anyone while security is off, changes them.
''' </summary>
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmSecurity
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>"ModuleID=name=last flag" of each module, in the order of mdlSecurity's map.</summary>
    Private Shared ReadOnly fa_Modules() As String = {"0=Main=69", "1=Activities=11", "4=Billing Review=8", "5=Budgets=3", "6=Clients=8", _
        "7=Company=3", "9=Employees=3", "10=Expense Log=32", "11=Service Fee Schedules=3", "12=Expense Fee Schedules=3", "16=Projects=14", _
        "17=Reports=12", "21=Expenses=11", "22=Utilities=5", "29=Vendors=3", "30=Time Entry=38", "31=Timer=8", "32=Navigator=4", _
        "33=Estimates=3", "34=Reminders=3", "35=Log Viewer=3", "38=Terms=3", "42=Project Journal=3", "45=Chart of Accounts=4", _
        "48=Journal Categories=3", "49=PTO=3", "51=File Linking=3", "52=Assign=6", "54=Allocate Hours/Units=10", "57=Deposits=3"}
    ''' <summary>The rights shown: ModuleID, Module, Flag, Right, Allowed.</summary>
    Private ReadOnly fdt_Rights As New DataTable("Rights")
    ''' <summary>The Settings of the employee's modules as stored.</summary>
    Private ReadOnly fo_Stored As New Dictionary(Of Integer, String)
    Private fs_Employee As String = ""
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
            fdt_Rights.Columns.Add("ModuleID", GetType(Integer))
            fdt_Rights.Columns.Add("Module", GetType(String))
            fdt_Rights.Columns.Add("Flag", GetType(Integer))
            fdt_Rights.Columns.Add("Right", GetType(String))
            fdt_Rights.Columns.Add("Allowed", GetType(Boolean))
            gridSecurity.DataSource = fdt_Rights
            With gridSecurity.DisplayLayout.Bands(0)
                .Columns("ModuleID").Hidden = True
                For Each ls As String In New String() {"Module", "Flag", "Right"}
                    .Columns(ls).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                Next
            End With
            lp_FillEmployees()
            Dim lb As Boolean = Not gb_SecurityOn OrElse gs_UserID.ToUpper = "SUPERVISOR"
            TB.Tools("kSave").SharedProps.Enabled = lb
            TB.Tools("kPassword").SharedProps.Enabled = lb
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
        Dim ldt As DataTable = gf_GetDataTable("SELECT EmployeeID, EmpFName, EmpLName FROM Employee WHERE isSub=0 ORDER BY EmployeeID", cnGlobal)
        Dim lRow As DataRow = ldt.NewRow()
        lRow("EmployeeID") = "SUPERVISOR"
        ldt.Rows.InsertAt(lRow, 0)
        cmbEmployee.DataSource = ldt
        cmbEmployee.ValueMember = "EmployeeID"
        cmbEmployee.DisplayMember = "EmployeeID"
        fd_Loaded = Now
    End Sub

    Private Sub cmbEmployee_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmployee.ValueChanged
        If fb_Loading OrElse String.Equals(cmbEmployee.Value & "", fs_Employee, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        If Not ff_ConfirmClose() Then
            fb_Loading = True
            cmbEmployee.Value = fs_Employee
            fb_Loading = False
            Exit Sub
        End If
        lp_FillRights(cmbEmployee.Value & "")
    End Sub

    ''' <summary>Shows the rights of the employee: each module's flags as stored, a missing one allowed.</summary>
    Private Sub lp_FillRights(ByVal psEmployee As String)
        fs_Employee = psEmployee
        fo_Stored.Clear()
        For Each lRow As DataRow In clsScreenData.gf_Query("SELECT ModuleID, Settings FROM SecurityTable WHERE EmployeeID=?", psEmployee).Rows
            fo_Stored(CInt(lRow("ModuleID"))) = lRow("Settings") & ""
        Next
        fdt_Rights.Clear()
        For Each ls As String In If(psEmployee.ToUpper = "SUPERVISOR", New String() {}, fa_Modules)
            Dim la_Part() As String = ls.Split("="c)
            Dim la_Flags() As String = If(fo_Stored.ContainsKey(CInt(la_Part(0))), fo_Stored(CInt(la_Part(0))).Split("|"c), New String() {})
            ' In module 0 the first part is the password, not a right.
            For li As Integer = If(la_Part(0) = "0", 1, 0) To Math.Max(CInt(la_Part(2)), la_Flags.Length - 1)
                fdt_Rights.Rows.Add(CInt(la_Part(0)), la_Part(1), li, ff_RightName(CInt(la_Part(0)), li), li >= la_Flags.Length OrElse ff_Allowed(la_Flags(li)))
            Next
        Next
        fdt_Rights.AcceptChanges()
    End Sub

    ''' <summary>What a flag allows: in module 0 the module it opens (as the map has it), elsewhere open, edit, delete, add.</summary>
    Private Shared Function ff_RightName(ByVal piModule As Integer, ByVal piFlag As Integer) As String
        If piModule = 0 Then
            Select Case piFlag
                Case 47 : Return "Dashboard"
                Case 55 : Return "To-Do Tasks"
                Case 59 : Return "Account Reconciliation"
            End Select
            For Each ls As String In fa_Modules
                If CInt(ls.Split("="c)(0)) = piFlag Then Return ls.Split("="c)(1)
            Next
        ElseIf piFlag <= 3 Then
            Return New String() {"Open", "Edit", "Delete", "Add"}(piFlag)
        End If
        Return "Right " & piFlag
    End Function

    ''' <summary>A flag as mdlSecurity reads it: 0 or False denies, anything else allows.</summary>
    Private Shared Function ff_Allowed(ByVal psFlag As String) As Boolean
        psFlag = psFlag.Trim
        If IsNumeric(psFlag) Then Return CDbl(psFlag) <> 0
        Return Not psFlag.Equals("False", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Writes the modules whose rights were changed; module 0 keeps its password part.</summary>
    Private Function ff_Save() As Boolean
        Try
            gridSecurity.UpdateData()
            Dim lo_Changed As New List(Of Integer)
            For Each lRow As DataRow In fdt_Rights.Rows
                If lRow.RowState = DataRowState.Modified AndAlso Not lo_Changed.Contains(CInt(lRow("ModuleID"))) Then lo_Changed.Add(CInt(lRow("ModuleID")))
            Next
            For Each li_Module As Integer In lo_Changed
                Dim la As New List(Of String)
                If li_Module = 0 Then la.Add(If(fo_Stored.ContainsKey(0), fo_Stored(0).Split("|"c)(0), ""))
                For Each lRow As DataRow In fdt_Rights.Select("ModuleID=" & li_Module, "Flag")
                    la.Add(If(CBool(lRow("Allowed")), "1", "0"))
                Next
                Dim ls_Settings As String = String.Join("|", la)
                If clsScreenData.gf_Execute("UPDATE SecurityTable SET Settings=? WHERE EmployeeID=? AND ModuleID=?", ls_Settings, fs_Employee, li_Module) = 0 Then
                    clsScreenData.gf_Execute("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES (?, ?, ?)", fs_Employee, li_Module, ls_Settings)
                End If
                fo_Stored(li_Module) = ls_Settings
            Next
            fdt_Rights.AcceptChanges()
            ' The user's own rights follow at once.
            gp_fillSecurityArrays()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    ''' <summary>Asks for the shown user's new password twice and stores it where the login reads it.</summary>
    Private Sub lp_SetPassword()
        If fs_Employee = "" Then Exit Sub
        Dim ls_Password As String = BQMessageBox2013.BQInputBox.Show("New password for " & fs_Employee & ":", "Set Password", "", "*", -1, -1, "", -1)
        If BQMessageBox2013.BQInputBox.UserDialogResult <> DialogResult.OK Then Exit Sub
        Dim ls_Confirm As String = BQMessageBox2013.BQInputBox.Show("Confirm Password", "Confirm Password", "", "*", -1, -1, "", -1)
        If BQMessageBox2013.BQInputBox.UserDialogResult <> DialogResult.OK Then Exit Sub
        ' Passwords ignore case unless the company setting GENERAL/MPCS is "-1".
        Dim lb_Case As Boolean = gf_GetSettings("GENERAL", "MPCS", "String", "") & "" = "-1"
        If Not String.Equals(ls_Password, ls_Confirm, If(lb_Case, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) Then
            MessageBox.Show("Passwords do not match.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try
            fo_Stored(0) = gf_SetPassword(fs_Employee, ls_Password)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Asks whether to save changed rights; False keeps them on the screen.</summary>
    Private Function ff_ConfirmClose() As Boolean
        gridSecurity.UpdateData()
        If fdt_Rights.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the changes?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return ff_Save()
            Case DialogResult.No
                fdt_Rights.RejectChanges()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Reads the employees again when they changed elsewhere (the timer calls it).</summary>
    Public Sub fp_AutoRefreshData()
        If fd_Loaded >= g_dtEmployee Then Exit Sub
        Dim lv As Object = cmbEmployee.Value
        fb_Loading = True
        lp_FillEmployees()
        cmbEmployee.Value = lv
        fb_Loading = False
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                ff_Save()
            Case "kPassword"
                lp_SetPassword()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmSecurity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not ff_ConfirmClose() Then e.Cancel = True
    End Sub

End Class
