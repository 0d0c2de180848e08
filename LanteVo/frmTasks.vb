Option Strict Off
Option Explicit On

''' <summary>The to-do tasks (ToDoTable): add, edit, delete, export, add one as a time entry.</summary>
Partial Public Class frmTasks
    Inherits System.Windows.Forms.Form

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Whether the user may see the tasks (right 55 of the main list); the menu opens the screen only then.</summary>
    Public ReadOnly Property fbAllowRead() As Boolean
        Get
            If clsScreenData.gf_Allowed(gi_MainSec, 55) Then Return True
            MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Get
    End Property

    Private Sub frmTasks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = "To-Do Tasks"
            fo_Data = New clsScreenData("ToDoTable", "SELECT * FROM ToDoTable ORDER BY TaskNumber")
            fo_Data.gp_PrepareGrid(gridTasks)
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtToDo) and nothing here is pending.</summary>
    Public Sub frmTasks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtToDo OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                Dim lRow As DataRow = fo_Data.AddRecord(gridTasks, "Task")
                ' A task added here is numbered after the last task.
                If lRow IsNot Nothing AndAlso fo_Data.Table.Columns.Contains("TaskNumber") AndAlso IsDBNull(lRow("TaskNumber")) Then
                    lRow("TaskNumber") = CInt(Val(gf_ExecuteQueryScalar("SELECT MAX(TaskNumber) FROM ToDoTable", cnGlobal, True))) + fo_Data.Table.Select("", "", DataViewRowState.Added).Length
                End If
            Case "kSave"
                If fo_Data.Save(gridTasks) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridTasks, "tasks") Then lp_Stamp()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridTasks) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "kTimeEntry"
                ' The selected task becomes a time entry: the dialog starts with its description.
                If gridTasks.ActiveRow Is Nothing Then
                    MessageBox.Show("Select the task first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Using lf_Dialog As New frmGenDialog(frmGenDialog.DlgType.ToDoTE)
                    lf_Dialog.Text = "Add as Time Entry"
                    lf_Dialog.txtToDoTEDescription.Text = gridTasks.ActiveRow.Cells("Description").Value & ""
                    lf_Dialog.ShowDialog(Me)
                End Using
            Case "Export"
                clsScreenData.gp_Export(Me, gridTasks)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtToDo = Now
        fd_Loaded = g_dtToDo
        ff_WriteSettings("GENERAL", "G_DTTODO", Now.ToUniversalTime)
    End Sub

    Private Sub frmTasks_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridTasks) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
