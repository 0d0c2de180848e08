' Edits the service fee schedules in a master grid and the rates of the active schedule in a
' detail grid, each with its own clsScreenData. A change of active schedule runs lp_ShowDetail,
' which confirms pending rate edits and then refills the detail for that FSID. The same FSID
' becomes the default key for new rate lines. Every successful write goes through lp_Stamp to
' advance g_dtFeeSchedule. fp_AutoRefreshData rereads when that stamp is newer than fd_Loaded and
' no edits are pending in either grid.
Option Strict Off
Option Explicit On

''' <summary>
''' The service fee schedules (FeeSchedule) and the rates of the schedule chosen in the list
''' (FeeScheduleDetail): add, edit, delete, export.
''' </summary>
Partial Public Class frmFeeShed
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmFeeShed
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Data As clsScreenData
    Private fo_Detail As clsScreenData
    ''' <summary>
    ''' Time of the last read or own write, compared with g_dtFeeSchedule.
    ''' </summary>
    Private fd_Loaded As Date

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmFeeShed
        Get
            ' A closed form is disposed, so a new instance is created.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmFeeShed()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmFeeShed)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFeeShed_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            fo_Data = New clsScreenData("FeeSchedule", "SELECT * FROM FeeSchedule ORDER BY FSID")
            fo_Data.gp_PrepareGrid(gridFS)
            ' The detail query is filtered by FSID, and lp_ShowDetail passes the active schedule's
            ' ID to Fill.
            fo_Detail = New clsScreenData("FeeScheduleDetail", "SELECT * FROM FeeScheduleDetail WHERE FSID=?", "")
            fo_Detail.gp_PrepareGrid(gridFSDetail, "FSID")
            clsScreenData.gp_SetLookup(gridFSDetail, "ActivityID", "SELECT ActivityID, ActivityDescription FROM Activity ORDER BY ActivityID")
            clsScreenData.gp_SetLookup(gridFSDetail, "EmployeeID", "SELECT EmployeeID, EmpLName FROM Employee ORDER BY EmployeeID")
            clsScreenData.gp_ApplyRights(MnuSFS, gridFS, gi_FeeScheduleSec)
            clsScreenData.gp_ApplyRights(MnuSFS, gridFSDetail, gi_FeeScheduleSec)
            fd_Loaded = Now
            ' The initial detail fill waits until fo_Detail exists, because the detail routines
            ' return early while it is Nothing.
            lp_ShowDetail()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the schedules again when another screen or user changed them (the timer calls it).</summary>
    Public Sub fp_AutoRefreshData()
        ' Example: data loaded at 09:00 and a stamp of 09:30 trigger a reread, unless either grid
        ' has pending edits that the refill would replace.
        If fo_Detail Is Nothing OrElse fd_Loaded >= g_dtFeeSchedule OrElse fo_Data.HasChanges OrElse fo_Detail.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
        lp_ShowDetail()
    End Sub

    Private Function fs_Current() As String
        ' No active row yields an empty ID for the filter and the default.
        If gridFS.ActiveRow Is Nothing Then Return ""
        Return gridFS.ActiveRow.Cells("FSID").Value & ""
    End Function

    ''' <summary>Shows the rates of the schedule active in the list.</summary>
    Private Sub lp_ShowDetail()
        If fo_Detail Is Nothing Then Exit Sub
        ' When the user keeps the pending rate edits, the detail is not switched to the newly
        ' active schedule.
        If Not fo_Detail.ConfirmClose(gridFSDetail) Then Exit Sub
        If fo_Detail.ConfirmSaved Then lp_Stamp()
        ' Assigned before the fill so that new rate lines inherit the active FSID, and so that the
        ' row-activate handler can compare against it.
        fo_Detail.Defaults("FSID") = fs_Current()
        fo_Detail.Fill(fs_Current())
    End Sub

    Private Sub gridFS_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridFS.AfterRowActivate
        ' Only an empty detail, or a different schedule compared ignoring case, causes a refill,
        ' which avoids prompting on reactivating the same row.
        If fo_Detail IsNot Nothing AndAlso (fo_Detail.Table.Rows.Count = 0 OrElse Not String.Equals(fo_Detail.Defaults("FSID") & "", fs_Current(), StringComparison.OrdinalIgnoreCase)) Then lp_ShowDetail()
    End Sub

    Private Sub MnuSFS_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MnuSFS.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridFS, "Fee Schedule ID")
            Case "kNewRate"
                ' Adding a rate requires an active schedule row.
                If fs_Current() <> "" Then fo_Detail.AddLine(gridFSDetail)
            Case "kSave"
                ' The rate grid is saved only after the schedule grid saves successfully, and both
                ' must succeed for the stamp.
                If fo_Data.Save(gridFS) AndAlso fo_Detail.Save(gridFSDetail) Then lp_Stamp()
            Case "kDelete"
                ' When focus is in the rate grid, the command deletes rates. Otherwise it deletes
                ' schedules.
                If gridFSDetail.Focused OrElse gridFSDetail.ContainsFocus Then
                    If fo_Detail.DeleteSelected(gridFSDetail, "rates") Then lp_Stamp()
                ElseIf fo_Data.DeleteSelected(gridFS, "fee schedules") Then
                    ' Removes rates left without a schedule, then stamps and reloads the detail
                    ' for whichever row is now active.
                    gf_ExecuteQuery("DELETE FROM FeeScheduleDetail WHERE FSID NOT IN (SELECT FSID FROM FeeSchedule)", cnGlobal)
                    lp_Stamp()
                    lp_ShowDetail()
                End If
            Case "kRefresh"
                ' AndAlso skips the rate prompt once the schedule grid declines, and the refill
                ' needs both grids to confirm.
                Dim lb_Confirmed As Boolean = fo_Data.ConfirmClose(gridFS) AndAlso fo_Detail.ConfirmClose(gridFSDetail)
                If fo_Data.ConfirmSaved OrElse fo_Detail.ConfirmSaved Then lp_Stamp()
                If lb_Confirmed Then
                    fo_Data.Fill()
                    fd_Loaded = Now
                    lp_ShowDetail()
                End If
            Case "Export"
                clsScreenData.gp_Export(Me, gridFS)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        g_dtFeeSchedule = Now
        ' Keeping fd_Loaded equal to the stamp stops this screen's own write from causing its own
        ' reread.
        fd_Loaded = g_dtFeeSchedule
        ff_WriteSettings("GENERAL", "G_DTFEESCHEDULE", Now.ToUniversalTime)
    End Sub

    Private Sub frmFeeShed_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When Load failed before fo_Detail was set, the form closes without prompting.
        If fo_Detail Is Nothing Then Exit Sub
        If Not fo_Data.ConfirmClose(gridFS) OrElse Not fo_Detail.ConfirmClose(gridFSDetail) Then e.Cancel = True
        ' The stamp check runs even when the close was cancelled.
        If fo_Data.ConfirmSaved OrElse fo_Detail.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
