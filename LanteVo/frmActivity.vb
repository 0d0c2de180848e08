' Maintains the Activity table through a clsScreenData helper bound to one grid, with toolbar
' commands for new, save, delete, refresh, export and close. A shared g_dtActivity timestamp lets
' open screens notice changes: a successful save or delete stamps it, and it is also written to
' the settings as UTC. fd_Loaded records when this screen last read the data. Activated reloads
' only when the stamp is newer than that and nothing here is pending.
Option Strict Off
Option Explicit On

''' <summary>The activity codes (Activity table): add, edit, delete, export.</summary>
Partial Public Class frmActivity
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmActivity
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmActivity
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmActivity()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmActivity)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' fo_Data stays Nothing until Load succeeds. Activated and FormClosing both test for this
    ''' before using it.
    ''' </summary>
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmActivity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_ActivityCode_CusLabels(0) & " Codes"
            ' Rows come in ActivityID order. The label-based caption set above lets a renamed
            ' activity label show in the title.
            fo_Data = New clsScreenData("Activity", "SELECT * FROM Activity ORDER BY ActivityID")
            fo_Data.gp_PrepareGrid(gridActivity)
            clsScreenData.gp_ApplyRights(TB, gridActivity, gi_ActivitySec)
            ' Set only after the grid is filled, so any later stamp from another screen is newer
            ' than this value.
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtActivity) and nothing here is pending.</summary>
    Public Sub frmActivity_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The screen skips reloading when its own load is at least as recent as the last stamp. It
        ' also skips when unsaved grid edits would be lost.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtActivity OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridActivity, gs_ActivityCode_CusLabels(0) & " ID")
            Case "kSave"
                If fo_Data.Save(gridActivity) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridActivity, gs_ActivityCode_CusLabels(0) & " codes") Then lp_Stamp()
            Case "kRefresh"
                ' Both statements after Then depend on ConfirmClose, so fd_Loaded changes only
                ' when the grid is actually refilled.
                If fo_Data.ConfirmClose(gridActivity) Then fo_Data.Fill() : fd_Loaded = Now
                ' Stamps separately whenever ConfirmSaved reports true, which tells other screens
                ' about data written during this step.
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Export"
                clsScreenData.gp_Export(Me, gridActivity)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtActivity = Now
        ' Matching fd_Loaded to the stamp keeps this screen's own Activated handler from reloading
        ' data it has just saved.
        fd_Loaded = g_dtActivity
        ' The in-memory stamp uses local time, but the value in the settings is stored in UTC.
        ff_WriteSettings("GENERAL", "G_DTACTIVITY", Now.ToUniversalTime)
    End Sub

    Private Sub frmActivity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled when ConfirmClose returns false, so the user stays on the screen
        ' with the pending edits.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridActivity) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
