' Edits the Terms table in gridTerms through clsScreenData, with one shared open instance reached
' through DefInstance. A successful save or delete calls lp_Stamp, which moves g_dtTerms forward
' and writes the stamp to the settings. When the form is activated it compares its fd_Loaded with
' g_dtTerms and reloads only when the stamp is newer and no edits are pending.
Option Strict Off
Option Explicit On

''' <summary>The payment terms (Terms table): add, edit, delete, export.</summary>
Partial Public Class frmTerms
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The cached screen. DefInstance replaces it after the screen has been closed and disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmTerms
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmTerms
        Get
            ' Nothing or disposed means no usable screen, so a new one is built.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmTerms()
                m_InitializingDefInstance = False
            End If
            ' Assigning to the property name inside its getter sets the getter's return value.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmTerms)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmTerms_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "Terms"
            ' Loads all Terms rows ordered by TermsID; the grid and toolbar rights are set up from
            ' it.
            fo_Data = New clsScreenData("Terms", "SELECT * FROM Terms ORDER BY TermsID")
            fo_Data.gp_PrepareGrid(gridTerms)
            ' Toolbar and grid rights come from gi_TermsSec.
            clsScreenData.gp_ApplyRights(TB, gridTerms, gi_TermsSec)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtTerms) and nothing here is pending.</summary>
    Public Sub frmTerms_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Skips reloading when loading failed, when nothing newer was stamped, or when unsaved
        ' edits would be lost by a refill.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtTerms OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridTerms, "Terms ID")
            Case "kSave"
                If fo_Data.Save(gridTerms) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridTerms, "terms") Then lp_Stamp()
            Case "kRefresh"
                ' The refill happens only if ConfirmClose allows leaving the current edits. If
                ' that path saved them, ConfirmSaved leads to a stamp.
                If fo_Data.ConfirmClose(gridTerms) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Export"
                clsScreenData.gp_Export(Me, gridTerms)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        ' The in-memory stamp serves this program's screens; the UTC setting serves other users.
        g_dtTerms = Now
        ' fd_Loaded is set to the same stamp, so this screen's own save doesn't make its next
        ' Activated reload.
        fd_Loaded = g_dtTerms
        ff_WriteSettings("GENERAL", "G_DTTERMS", Now.ToUniversalTime)
    End Sub

    Private Sub frmTerms_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A refusal from ConfirmClose keeps the form open. A save made during the prompt is still
        ' stamped on the next line.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridTerms) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
