' Shows the signed-in user's own reminders in gridReminder and lets them add, save, delete,
' refresh and export them. The records are read and written through a clsScreenData object built
' in Load. Screens share a change stamp, g_dtToDo. lp_Stamp moves that stamp forward after each
' successful save or delete. When this screen is activated, it reads its rows again only if
' another screen stamped after its last load. Callers check NoAccess before showing the screen,
' and reach it through DefInstance.
Option Strict Off
Option Explicit On

''' <summary>The user's reminders (Reminders): add, edit, delete, export.</summary>
Partial Public Class frmReminder
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmReminder
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmReminder
        Get
            ' A closed form is disposed, so the next caller gets a new screen rather than the dead
            ' one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmReminder()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmReminder)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>True when the user may not see reminders; the caller then disposes the screen unshown. The user is told why.</summary>
    Public Shared ReadOnly Property NoAccess() As Boolean
        Get
            ' Both checks must pass. If either fails, the user sees the permissions message and
            ' the property returns True.
            If clsScreenData.gf_Allowed(gi_ReminderSec, 0) AndAlso clsScreenData.gf_Allowed(gi_MainSec, 34) Then Return False
            MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End Get
    End Property

    Private Sub frmReminder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "Reminders"
            ' The "?" is filled with gs_UserID, so only this user's reminders are read, oldest
            ' date first.
            fo_Data = New clsScreenData("Reminders", "SELECT * FROM Reminders WHERE EmployeeID=? ORDER BY ReminderDate", gs_UserID)
            ' New rows take the user's ID, so an added reminder always belongs to the user who
            ' made it.
            fo_Data.Defaults("EmployeeID") = gs_UserID
            fo_Data.gp_PrepareGrid(gridReminder, "EmployeeID")
            clsScreenData.gp_ApplyRights(TB, gridReminder, gi_ReminderSec)
            ' Activated compares this load time against g_dtToDo.
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtToDo) and nothing here is pending.</summary>
    Public Sub frmReminder_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Example: the rows are loaded at 10:00 and another screen stamps 10:05, so the next
        ' activation refills. If the rows were loaded at 10:06, nothing happens. While HasChanges
        ' is True the refill waits for a later activation.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtToDo OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridReminder, "Reminder")
            Case "kSave"
                If fo_Data.Save(gridReminder) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridReminder, "reminders") Then lp_Stamp()
            Case "kRefresh"
                ' In this single-line If, both Fill and the new load time run only when
                ' ConfirmClose returns True.
                If fo_Data.ConfirmClose(gridReminder) Then fo_Data.Fill() : fd_Loaded = Now
                ' This runs whether or not the refill happened.
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "kExcel"
                clsScreenData.gp_Export(Me, gridReminder)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtToDo = Now
        ' Matching fd_Loaded to the stamp keeps this screen's own next activation from refilling
        ' what it just wrote.
        fd_Loaded = g_dtToDo
        ' The stamp is also written to the settings in UTC, so the change is recorded outside this
        ' process too.
        ff_WriteSettings("GENERAL", "G_DTTODO", Now.ToUniversalTime)
    End Sub

    Private Sub frmReminder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If ConfirmClose returns False the close is cancelled and the screen stays open.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridReminder) Then e.Cancel = True
        ' This runs even when the close was just cancelled.
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
