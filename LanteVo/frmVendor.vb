Option Strict Off
Option Explicit On

''' <summary>
''' The vendors (Employee rows marked isSub -1): add, edit, delete and export them, edit the
''' memo of the vendor in the grid here or in the floating memo.
''' </summary>
Partial Public Class frmVendor
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmVendor
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The records; its table "Vendor" is the one the grid, the ID, the memo and the floating memo show.</summary>
    Friend f_dsVendor As New DataSet
    ''' <summary>The floating memo while it is open, and whether the memo is shown there.</summary>
    Friend f_FloatingMemo As frmFloatingMemo
    Friend fb_IsMemoInFloatingMode As Boolean
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmVendor
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmVendor()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmVendor)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' True when the user may not see the vendors; the callers then dispose the screen unshown.
    ''' The user is told why.
    ''' </summary>
    Public ReadOnly Property NoAccess() As Boolean
        Get
            If clsScreenData.gf_Allowed(gi_VendorSec, 0) AndAlso clsScreenData.gf_Allowed(gi_MainSec, 29) Then Return False
            MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End Get
    End Property

    Private Sub frmVendor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Vendor_CusLabels(0) & "s"
            lblVendorID.Text = gs_Vendor_CusLabels(0) & " ID:"
            fo_Data = New clsScreenData("Vendor", "SELECT * FROM Employee WHERE isSub=-1 ORDER BY EmployeeID")
            fo_Data.Defaults("isSub") = -1
            f_dsVendor.Tables.Add(fo_Data.Table)
            fo_Data.gp_PrepareGrid(gridVendor, "EmpMemo")
            txtVendorID.DataBindings.Add("Text", fo_Data.Table, "EmployeeID")
            Dim lMemo As New Binding("Rtf", fo_Data.Table, "EmpMemo", True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lMemo.Format, AddressOf gp_subSetRTFFormat
            txtMemo.DataBindings.Add(lMemo)
            clsScreenData.gp_ApplyRights(TB, gridVendor, gi_VendorSec)
            txtMemo.ReadOnly = Not clsScreenData.gf_Allowed(gi_VendorSec, 1)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the vendors again when another screen or user changed them (g_dtEmployee) and nothing here is pending.</summary>
    Public Sub frmVendor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtEmployee OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ' An edit still in the floating memo (which may keep the focus) goes into the record first.
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.txtMemo_LostFocus(Nothing, Nothing)
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridVendor, gs_Vendor_CusLabels(0) & " ID")
            Case "kSave"
                If fo_Data.Save(gridVendor) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridVendor, gs_Vendor_CusLabels(0) & "s") Then lp_Stamp()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridVendor) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Excel"
                clsScreenData.gp_Export(Me, gridVendor)
            Case "kMemo"
                lp_FloatMemo()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Shows the memo of the current vendor in the floating memo, which writes it back into this screen's row.</summary>
    Private Sub lp_FloatMemo()
        If f_FloatingMemo Is Nothing OrElse f_FloatingMemo.IsDisposed Then
            f_FloatingMemo = New frmFloatingMemo
            f_FloatingMemo.f_Containerform = Me
            f_FloatingMemo.f_ContainerName = "FRMVENDOR"
            fb_IsMemoInFloatingMode = True
            ExpandableGroupBoxMemo.Expanded = False
            f_FloatingMemo.Show()
        End If
        f_FloatingMemo.BringToFront()
    End Sub

    ''' <summary>Tells the other screens (and users) that the vendors changed.</summary>
    Private Sub lp_Stamp()
        g_dtEmployee = Now
        fd_Loaded = g_dtEmployee
        ff_WriteSettings("GENERAL", "G_DTEMPLOYEE", Now.ToUniversalTime)
    End Sub

    Private Sub frmVendor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.Close()
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridVendor) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
