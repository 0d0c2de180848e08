' Edits the project journal types in one grid through fo_Data, with toolbar rights taken from
' gi_PJCategorySec. Saving, deleting, or saving when asked on close calls lp_Stamp, which moves
' the shared g_dtProjectJournalType time forward. On activation, this form refills only when that
' time is newer than its own fd_Loaded.
Option Strict Off
Option Explicit On

''' <summary>The categories (types) of the project journal entries (ProjectJournalType): add, edit, delete.</summary>
Partial Public Class frmProjectJournalCategory
    Inherits System.Windows.Forms.Form

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmProjectJournalCategory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & " Journal Categories"
            fo_Data = New clsScreenData("ProjectJournalType", "SELECT * FROM ProjectJournalType ORDER BY JournalType")
            fo_Data.gp_PrepareGrid(gridCategory)
            clsScreenData.gp_ApplyRights(TB, gridCategory, gi_PJCategorySec)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub frmProjectJournalCategory_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' A refill would discard unsaved grid edits, so the form waits until none are pending.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtProjectJournalType OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridCategory, "Category")
            Case "kSave"
                If fo_Data.Save(gridCategory) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridCategory, "categories") Then lp_Stamp()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        g_dtProjectJournalType = Now
        ' Matching fd_Loaded to the stamp keeps this form from refilling after its own save.
        fd_Loaded = g_dtProjectJournalType
        ' Written to settings in universal time, so the stamp is kept in a form independent of the
        ' local time zone.
        ff_WriteSettings("GENERAL", "G_DTPROJECTJOURNALTYPE", Now.ToUniversalTime)
    End Sub

    Private Sub frmProjectJournalCategory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridCategory) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
