Option Strict Off
Option Explicit On

''' <summary>The workflow items sent to the user (WorkFlow; all of them for SUPERVISOR), newest first.</summary>
Partial Public Class frmWorkFlow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Whether the user may read workflow items: everyone may read those sent to him.</summary>
    Public ReadOnly Property fbAllowRead() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Sub frmWorkFlow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        Me.Text = "Workflow"
        gridWorkFlow.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        gridWorkFlow.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lp_Fill()
    End Sub

    ''' <summary>Reads the workflow items of the user.</summary>
    Private Sub lp_Fill()
        Try
            gridWorkFlow.DataSource = clsScreenData.gf_Query("SELECT * FROM WorkFlow WHERE SentTo=? OR ?='SUPERVISOR' ORDER BY LastUpdated DESC", gs_UserID, gs_UserID.ToUpper)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                lp_Fill()
            Case "Export"
                clsScreenData.gp_Export(Me, gridWorkFlow)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
