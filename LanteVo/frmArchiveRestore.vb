' Shows every project with its name, status, client ID and client company in a grid that can't be
' edited, filled on load and again on Refresh. The toolbar also exports the grid to Excel or
' closes the form. One shared form is handed out through DefInstance.
Option Strict Off
Option Explicit On

''' <summary>The projects with their clients and status, as kept for archiving.</summary>
Partial Public Class frmArchiveRestore
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmArchiveRestore
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmArchiveRestore
        Get
            ' A new form is built when none exists yet or the last one was closed and disposed, so
            ' DefInstance never returns a disposed form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmArchiveRestore()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmArchiveRestore)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmArchiveRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        Me.Text = gs_Project_CusLabels(0) & "s and " & gs_Client_CusLabels(0) & "s"
        ' Updates and deletes are turned off, so the grid only displays the rows.
        GridProjCli.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        GridProjCli.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lp_Fill()
    End Sub

    ''' <summary>Reads the projects with their clients.</summary>
    Private Sub lp_Fill()
        Try
            ' The LEFT JOIN keeps projects whose ClientID matches no client; their ClientCompany
            ' comes back empty.
            GridProjCli.DataSource = gf_GetDataTable("SELECT Project.ProjectID, Project.ProjectName, Project.ProjectStatus, Project.ClientID, Client.ClientCompany " & _
                "FROM Project LEFT JOIN Client ON Project.ClientID = Client.ClientID ORDER BY Project.ProjectID", cnGlobal)
        Catch ex As Exception
            ' If the query fails, the grid keeps the rows it already had.
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub tbrAR_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbrAR.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                lp_Fill()
            Case "Send to Excel"
                clsScreenData.gp_Export(Me, GridProjCli)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
