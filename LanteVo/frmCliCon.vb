' Shows the ClientContact table in a grid through a clsScreenData object, which loads, adds,
' saves, deletes and exports its rows. Load builds that object, applies the client rights to the
' toolbar and grid, and turns ClientID into a lookup on the Client table. The shared timestamp
' g_dtCliContact and the field fd_Loaded decide whether Activated reads the rows again. Each
' successful save or delete goes through lp_Stamp, which moves that timestamp forward.
Option Strict Off
Option Explicit On

''' <summary>The contacts of the clients (ClientContact table): add, edit, delete, export.</summary>
Partial Public Class frmCliCon
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmCliCon
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmCliCon
        Get
            ' A closed form is disposed, so the next access builds a fresh instance instead of
            ' returning the dead one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCliCon()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCliCon)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fo_Data As clsScreenData
    ''' <summary>
    ''' Time of the last read or stamp. Activated compares it with g_dtCliContact.
    ''' </summary>
    Private fd_Loaded As Date
    ''' <summary>Set by the main menu before the screen first shows: the contacts of every client are listed.</summary>
    Public Property CallFromMain As Boolean


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmCliCon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_ClientContact_CusLabels(0) & "s"
            fo_Data = New clsScreenData("ClientContact", "SELECT * FROM ClientContact ORDER BY ClientID")
            fo_Data.gp_PrepareGrid(grdCliCon)
            clsScreenData.gp_ApplyRights(TB, grdCliCon, gi_ClientSec)
            fd_Loaded = Now
            clsScreenData.gp_SetLookup(grdCliCon, "ClientID", "SELECT ClientID, ClientCompany FROM Client ORDER BY ClientID")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtCliContact) and nothing here is pending.</summary>
    Public Sub frmCliCon_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' No refill happens before Load has built fo_Data, when nothing newer has been stamped, or
        ' while edits are pending, since a refill would discard them.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtCliContact OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(grdCliCon, gs_ClientContact_CusLabels(0) & " ID")
            Case "kSave"
                If fo_Data.Save(grdCliCon) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(grdCliCon, gs_ClientContact_CusLabels(0) & "s") Then lp_Stamp()
            Case "kRefresh"
                ' The refill runs only when ConfirmClose returns True. The stamp on the next line
                ' runs whenever ConfirmSaved is True, even if no refill ran.
                If fo_Data.ConfirmClose(grdCliCon) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Excel"
                clsScreenData.gp_Export(Me, grdCliCon)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtCliContact = Now
        ' Matching the new stamp keeps this form's own Activated from refilling right after its
        ' own save.
        fd_Loaded = g_dtCliContact
        ' The setting gets UTC, while g_dtCliContact holds local time.
        ff_WriteSettings("GENERAL", "G_DTCLICONTACT", Now.ToUniversalTime)
    End Sub

    Private Sub frmCliCon_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Returning False from ConfirmClose keeps the form open.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(grdCliCon) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
