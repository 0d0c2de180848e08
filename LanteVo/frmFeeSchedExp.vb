' Edits the expense fee schedules in a master grid and the rates of the active schedule in a
' detail grid, each with its own clsScreenData. Activating a schedule row leads to lp_ShowDetail,
' which first confirms any pending rate edits. It then refills the detail for that schedule's
' FSExpID and makes that ID the default key for new rate lines. Writes advance the shared
' g_dtFeeScheduleExp stamp through lp_Stamp. fp_AutoRefreshData rereads when that stamp is newer
' than fd_Loaded and neither grid holds pending edits.
Option Strict Off
Option Explicit On

''' <summary>
''' The expense fee schedules (FeeScheduleExp) and the rates of the schedule chosen in the list
''' (FeeScheduleDetailExp): add, edit, delete, export.
''' </summary>
Partial Public Class frmFeeSchedExp
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmFeeSchedExp
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Data As clsScreenData
    Private fo_Detail As clsScreenData
    ''' <summary>
    ''' Time of the last read or own write, compared with g_dtFeeScheduleExp.
    ''' </summary>
    Private fd_Loaded As Date

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmFeeSchedExp
        Get
            ' A closed form is disposed, so a new instance replaces it.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmFeeSchedExp()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmFeeSchedExp)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFeeSchedExp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            fo_Data = New clsScreenData("FeeScheduleExp", "SELECT * FROM FeeScheduleExp ORDER BY FSExpID")
            fo_Data.gp_PrepareGrid(gridFSExp)
            ' The detail query is filtered by FSExpID. lp_ShowDetail passes the active schedule's
            ' ID to Fill for that filter.
            fo_Detail = New clsScreenData("FeeScheduleDetailExp", "SELECT * FROM FeeScheduleDetailExp WHERE FSExpID=?", "")
            fo_Detail.gp_PrepareGrid(gridFSExpDetail, "FSExpID")
            clsScreenData.gp_SetLookup(gridFSExpDetail, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(gridFSExpDetail, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_ApplyRights(MnuEFS, gridFSExp, gi_FeeScheduleExpSec)
            clsScreenData.gp_ApplyRights(MnuEFS, gridFSExpDetail, gi_FeeScheduleExpSec)
            fd_Loaded = Now
            ' The first detail fill runs here, after fo_Detail exists, because lp_ShowDetail and
            ' the row-activate handler do nothing while it is Nothing.
            lp_ShowDetail()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the schedules again when another screen or user changed them (the timer calls it).</summary>
    Public Sub fp_AutoRefreshData()
        ' Both grids must be free of pending edits, because the master refill and lp_ShowDetail
        ' replace their rows.
        If fo_Detail Is Nothing OrElse fd_Loaded >= g_dtFeeScheduleExp OrElse fo_Data.HasChanges OrElse fo_Detail.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
        lp_ShowDetail()
    End Sub

    Private Function fs_Current() As String
        ' With no active row, the detail is filled and defaulted with an empty ID.
        If gridFSExp.ActiveRow Is Nothing Then Return ""
        Return gridFSExp.ActiveRow.Cells("FSExpID").Value & ""
    End Function

    ''' <summary>Shows the rates of the schedule active in the list.</summary>
    Private Sub lp_ShowDetail()
        If fo_Detail Is Nothing Then Exit Sub
        ' If the user keeps the pending rate edits, the detail stays on the previous schedule even
        ' though the list moved.
        If Not fo_Detail.ConfirmClose(gridFSExpDetail) Then Exit Sub
        If fo_Detail.ConfirmSaved Then lp_Stamp()
        ' Setting the default before filling gives new rate lines the active FSExpID. It also lets
        ' the row-activate handler tell which schedule is shown.
        fo_Detail.Defaults("FSExpID") = fs_Current()
        fo_Detail.Fill(fs_Current())
    End Sub

    Private Sub gridFSExp_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridFSExp.AfterRowActivate
        ' Refills only when the detail is empty or shows another schedule, compared ignoring case,
        ' so reactivating the same row does not prompt again.
        If fo_Detail IsNot Nothing AndAlso (fo_Detail.Table.Rows.Count = 0 OrElse Not String.Equals(fo_Detail.Defaults("FSExpID") & "", fs_Current(), StringComparison.OrdinalIgnoreCase)) Then lp_ShowDetail()
    End Sub

    Private Sub MnuEFS_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MnuEFS.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridFSExp, "Expense Fee Schedule ID")
            Case "kNewRate"
                ' A rate needs a parent schedule, so nothing is added while no schedule row is
                ' active.
                If fs_Current() <> "" Then fo_Detail.AddLine(gridFSExpDetail)
            Case "kSave"
                ' AndAlso skips the rate save when the schedule save fails, and the stamp needs
                ' both saves to succeed.
                If fo_Data.Save(gridFSExp) AndAlso fo_Detail.Save(gridFSExpDetail) Then lp_Stamp()
            Case "kDelete"
                ' Focus picks the target: inside the rate grid the command deletes rates,
                ' otherwise it deletes schedules.
                If gridFSExpDetail.Focused OrElse gridFSExpDetail.ContainsFocus Then
                    If fo_Detail.DeleteSelected(gridFSExpDetail, "rates") Then lp_Stamp()
                ElseIf fo_Data.DeleteSelected(gridFSExp, "fee schedules") Then
                    ' Rates whose schedule no longer exists are removed in the database, and the
                    ' detail is then reloaded for the new active row.
                    gf_ExecuteQuery("DELETE FROM FeeScheduleDetailExp WHERE FSExpID NOT IN (SELECT FSExpID FROM FeeScheduleExp)", cnGlobal)
                    lp_Stamp()
                    lp_ShowDetail()
                End If
            Case "kRefresh"
                ' The rate grid is not asked when the schedule grid declines, and the refill needs
                ' both grids to agree.
                Dim lb_Confirmed As Boolean = fo_Data.ConfirmClose(gridFSExp) AndAlso fo_Detail.ConfirmClose(gridFSExpDetail)
                ' Stamping is checked whatever the confirmation outcome was.
                If fo_Data.ConfirmSaved OrElse fo_Detail.ConfirmSaved Then lp_Stamp()
                If lb_Confirmed Then
                    fo_Data.Fill()
                    fd_Loaded = Now
                    lp_ShowDetail()
                End If
            Case "kExport"
                clsScreenData.gp_Export(Me, gridFSExp)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        g_dtFeeScheduleExp = Now
        fd_Loaded = g_dtFeeScheduleExp
        ff_WriteSettings("GENERAL", "G_DTFEESCHEDULEEXP", Now.ToUniversalTime)
    End Sub

    Private Sub frmFeeSchedExp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If Load failed before fo_Detail was created, the form closes without any prompts.
        If fo_Detail Is Nothing Then Exit Sub
        If Not fo_Data.ConfirmClose(gridFSExp) OrElse Not fo_Detail.ConfirmClose(gridFSExpDetail) Then e.Cancel = True
        If fo_Data.ConfirmSaved OrElse fo_Detail.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
