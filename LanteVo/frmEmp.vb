Option Strict Off
Option Explicit On

''' <summary>
''' The employees (Employee rows that are not vendors): add, edit, delete and export them, edit the
''' memo of the employee in the grid here or in the floating memo.
''' </summary>
Partial Public Class frmEmp
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmEmp
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The records; its table "Employee" is the one the grid, the ID, the memo and the floating memo show.</summary>
    Friend f_dsEmp As New DataSet
    ''' <summary>The floating memo while it is open, and whether the memo is shown there.</summary>
    Friend f_FloatingMemo As frmFloatingMemo
    Friend fb_IsMemoInFloatingMode As Boolean
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date
    ''' <summary>The employee added last and not yet saved.</summary>
    Private fs_NewID As String = ""

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmEmp
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmEmp()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmEmp)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmEmp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Employee_CusLabels(0) & "s"
            lblEmpID.Text = gs_Employee_CusLabels(0) & " ID:"
            fo_Data = New clsScreenData("Employee", "SELECT * FROM Employee WHERE isSub=0 ORDER BY EmployeeID")
            fo_Data.Defaults("isSub") = 0
            f_dsEmp.Tables.Add(fo_Data.Table)
            fo_Data.gp_PrepareGrid(gridEmp, "EmpMemo")
            txtEmpID.DataBindings.Add("Text", fo_Data.Table, "EmployeeID")
            Dim lMemo As New Binding("Rtf", fo_Data.Table, "EmpMemo", True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lMemo.Format, AddressOf gp_subSetRTFFormat
            txtMemo.DataBindings.Add(lMemo)
            clsScreenData.gp_ApplyRights(TB, gridEmp, gi_EmployeeSec)
            txtMemo.ReadOnly = Not clsScreenData.gf_Allowed(gi_EmployeeSec, 1)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the employees again when another screen or user changed them (g_dtEmployee) and nothing here is pending.</summary>
    Public Sub frmEmp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtEmployee OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ' An edit still in the floating memo (which may keep the focus) goes into the record first.
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.txtMemo_LostFocus(Nothing, Nothing)
        Select Case e.Tool.Key
            Case "kNew"
                cmdNew_Click()
            Case "kSave"
                If fo_Data.Save(gridEmp) Then lp_Saved()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridEmp, gs_Employee_CusLabels(0) & "s") Then lp_Stamp()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridEmp) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Saved()
            Case "Excel"
                clsScreenData.gp_Export(Me, gridEmp)
            Case "kMemo"
                lp_FloatMemo()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Starts a new employee: asks for the ID and adds the row. frmAllocate's quick add calls it
    ''' and, once the employee is saved, picks the ID up from gs_NewlyAddedRecord.
    ''' </summary>
    Public Sub cmdNew_Click()
        If fo_Data Is Nothing OrElse Not TB.Tools("kNew").SharedProps.Enabled Then Exit Sub
        Dim lRow As DataRow = fo_Data.AddRecord(gridEmp, gs_Employee_CusLabels(0) & " ID")
        If lRow IsNot Nothing Then fs_NewID = CStr(lRow("EmployeeID"))
    End Sub

    ''' <summary>After the employees are saved: a new one goes to the quick add, and the other screens read them again.</summary>
    Private Sub lp_Saved()
        If fs_NewID <> "" Then gs_NewlyAddedRecord = fs_NewID
        fs_NewID = ""
        lp_Stamp()
    End Sub

    ''' <summary>Shows the memo of the current employee in the floating memo, which writes it back into this screen's row.</summary>
    Private Sub lp_FloatMemo()
        If f_FloatingMemo Is Nothing OrElse f_FloatingMemo.IsDisposed Then
            f_FloatingMemo = New frmFloatingMemo
            f_FloatingMemo.f_Containerform = Me
            f_FloatingMemo.f_ContainerName = "FRMEMP"
            fb_IsMemoInFloatingMode = True
            ExpandableGroupBoxMemo.Expanded = False
            f_FloatingMemo.Show()
        End If
        f_FloatingMemo.BringToFront()
    End Sub

    ''' <summary>Tells the other screens (and users) that the employees changed.</summary>
    Private Sub lp_Stamp()
        g_dtEmployee = Now
        fd_Loaded = g_dtEmployee
        ff_WriteSettings("GENERAL", "G_DTEMPLOYEE", Now.ToUniversalTime)
    End Sub

    Private Sub frmEmp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.Close()
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridEmp) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Saved()
    End Sub

End Class
