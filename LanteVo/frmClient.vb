Option Strict Off
Option Explicit On

''' <summary>
''' The clients (Client table): add, edit, delete and export them, edit the memo of the client
''' in the grid here or in the floating memo, and merge clients (frmClientMerge).
''' </summary>
Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmClient
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The records; its table "Clients" is the one the grid, the ID, the memo and the floating memo show.</summary>
    Friend dsClient As New DataSet
    ''' <summary>The floating memo while it is open, and whether the memo is shown there.</summary>
    Friend f_FloatingMemo As frmFloatingMemo
    Friend fb_IsMemoInFloatingMode As Boolean
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmClient
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmClient()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmClient)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmClient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Client_CusLabels(0) & "s"
            lblCliID.Text = gs_Client_CusLabels(0) & " ID:"
            fo_Data = New clsScreenData("Clients", "SELECT * FROM Client ORDER BY ClientID")
            dsClient.Tables.Add(fo_Data.Table)
            fo_Data.gp_PrepareGrid(gridClient, "ClientMemo")
            txtCliID.DataBindings.Add("Text", fo_Data.Table, "ClientID")
            Dim lMemo As New Binding("Rtf", fo_Data.Table, "ClientMemo", True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lMemo.Format, AddressOf gp_subSetRTFFormat
            txtCliMemo.DataBindings.Add(lMemo)
            clsScreenData.gp_ApplyRights(TB, gridClient, gi_ClientSec)
            txtCliMemo.ReadOnly = Not clsScreenData.gf_Allowed(gi_ClientSec, 1)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the clients again when another screen or user changed them (g_dtClient) and nothing here is pending.</summary>
    Public Sub frmClient_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtClient OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ' An edit still in the floating memo (which may keep the focus) goes into the record first.
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.txtMemo_LostFocus(Nothing, Nothing)
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridClient, gs_Client_CusLabels(0) & " ID")
            Case "kSave"
                If fo_Data.Save(gridClient) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridClient, gs_Client_CusLabels(0) & "s") Then lp_Stamp()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridClient) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Excel"
                clsScreenData.gp_Export(Me, gridClient)
            Case "kMemo"
                lp_FloatMemo()
            Case "kMerge"
                lp_Merge()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Shows the memo of the current client in the floating memo, which writes it back into this screen's row.</summary>
    Private Sub lp_FloatMemo()
        If f_FloatingMemo Is Nothing OrElse f_FloatingMemo.IsDisposed Then
            f_FloatingMemo = New frmFloatingMemo
            f_FloatingMemo.f_Containerform = Me
            f_FloatingMemo.f_ContainerName = "FRMCLIENT"
            fb_IsMemoInFloatingMode = True
            ExpandableGroupBoxMemo.Expanded = False
            f_FloatingMemo.Show()
        End If
        f_FloatingMemo.BringToFront()
    End Sub

    ''' <summary>Merges clients into one (frmClientMerge) and reads the clients again when it did.</summary>
    Private Sub lp_Merge()
        If Not fo_Data.ConfirmClose(gridClient) Then Exit Sub
        If fo_Data.ConfirmSaved Then lp_Stamp()
        Dim lf As New frmClientMerge
        lf.ShowDialog()
        If lf.ClientsMerged Then
            fo_Data.Fill()
            lp_Stamp()
        End If
        lf.Dispose()
    End Sub

    ''' <summary>Tells the other screens (and users) that the clients changed.</summary>
    Private Sub lp_Stamp()
        g_dtClient = Now
        fd_Loaded = g_dtClient
        ff_WriteSettings("GENERAL", "G_DTCLIENT", Now.ToUniversalTime)
    End Sub

    Private Sub frmClient_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.Close()
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridClient) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
