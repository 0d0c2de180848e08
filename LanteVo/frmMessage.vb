Option Strict Off
Option Explicit On

''' <summary>
''' Messages between the users (Messages): those sent to or by the user, and a new message to an
''' employee, shown to him when he next logs in (gp_SendBQMessage).
''' </summary>
Partial Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmMessage
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmMessage
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMessage()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMessage)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            lblTo.Text = "To " & gs_Employee_CusLabels(0) & ":"
            cmbTo.DataSource = gf_GetDataTable("SELECT EmployeeID, EmpFName, EmpLName FROM Employee ORDER BY EmployeeID", cnGlobal)
            cmbTo.ValueMember = "EmployeeID"
            cmbTo.DisplayMember = "EmployeeID"
            fo_Data = New clsScreenData("Messages", "SELECT * FROM Messages WHERE SentTo=? OR SentFrom=? ORDER BY SentOn DESC", gs_UserID, gs_UserID)
            fo_Data.gp_PrepareGrid(gridMessage, "ActionType")
            gridMessage.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            lp_Fill()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the messages again; those sent to the user count as read once shown here.</summary>
    Private Sub lp_Fill()
        fo_Data.Fill(gs_UserID, gs_UserID)
        clsScreenData.gf_Execute("UPDATE Messages SET IsRead=-1 WHERE SentTo=? AND IsRead=0", gs_UserID)
        fd_Loaded = Now.ToUniversalTime
    End Sub

    ''' <summary>Reads the messages again once the main window has looked for new ones (g_dtMessages, UTC).</summary>
    Public Sub frmMessage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtMessages Then Exit Sub
        lp_Fill()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSend"
                If cmbTo.Value Is Nothing OrElse cmbTo.Value & "" = "" OrElse txtMessage.Text.Trim = "" Then
                    MessageBox.Show("Choose the " & gs_Employee_CusLabels(0) & " and write the message.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                gp_SendBQMessage(txtMessage.Text.Trim, cmbTo.Value & "", gs_UserID, MessageActionType.LOGS_IN)
                txtMessage.Text = ""
                lp_Fill()
            Case "kDelete"
                fo_Data.DeleteSelected(gridMessage, "messages")
            Case "kRefresh"
                lp_Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
