' Shows one project at a time, picked from cmbProject, with its record, its memo and its time
' entries. lp_Show asks about unsaved edits first and puts the combo back if the user declines;
' otherwise it loads the chosen record through fo_Data into f_dsProject and the time into a
' read-only grid. Saving, and saving when asked on switch or close, call lp_Stamp, which moves the
' shared g_dtProject time forward. On activation, a form whose fd_Loaded is older than g_dtProject
' reloads the list and the record, unless it holds unsaved changes. fb_Loading stops code-set
' combo values from loading a project twice.
Option Strict Off
Option Explicit On

''' <summary>
''' One project in one place: its record (f_dsProject, one row) and memo (here or in the floating
''' memo), and the time entered on it. The project is chosen in cmbProject.
''' </summary>
Partial Public Class frmProjectCenter
    Inherits System.Windows.Forms.Form

    ''' <summary>The project shown: its table "Project" holds that one row.</summary>
    Friend f_dsProject As New DataSet
    Friend f_FloatingMemo As frmFloatingMemo
    Friend fb_IsMemoInFloatingMode As Boolean
    Private fo_Data As clsScreenData
    Private fs_ProjectID As String
    ''' <summary>
    ''' When this form last read the project list or stamped its own save; Activated reloads only
    ''' while this is older than g_dtProject.
    ''' </summary>
    Private fd_Loaded As Date
    ''' <summary>
    ''' True while code sets cmbProject itself, so cmbProject_ValueChanged does nothing and the
    ''' caller runs lp_Show just once.
    ''' </summary>
    Private fb_Loading As Boolean

    ''' <summary>psProjectID: the project to show first ("" for the first one).</summary>
    Public Sub New(ByVal psProjectID As String)
        MyBase.New()
        InitializeComponent()
        ' A Nothing ID is treated like "", which makes Load pick the first project in the list.
        fs_ProjectID = If(psProjectID, "")
    End Sub

    Private Sub frmProjectCenter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & " Center"
            lblProject.Text = gs_Project_CusLabels(0) & ":"
            lblMemo.Text = gs_Project_CusLabels(0) & " Memo"
            fo_Data = New clsScreenData("Project", "SELECT * FROM Project WHERE ProjectID=?", "")
            f_dsProject.Tables.Add(fo_Data.Table)
            fo_Data.gp_PrepareGrid(gridProjectInfo, "ProjectMemo")
            ' Memo edits reach the row only when txtMemo validates, and a null memo shows as an
            ' empty box; the Format handler runs on each value going to the box.
            Dim lMemo As New Binding("Rtf", fo_Data.Table, "ProjectMemo", True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lMemo.Format, AddressOf gp_subSetRTFFormat
            txtMemo.DataBindings.Add(lMemo)
            clsScreenData.gp_ApplyRights(TB, gridProjectInfo, gi_ProjectSec)
            txtMemo.ReadOnly = Not clsScreenData.gf_Allowed(gi_ProjectSec, 1)
            gridTime.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            gridTime.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            lp_FillProjects()
            ' With no ID given, the first listed project is used; with no projects at all the ID
            ' stays empty.
            If fs_ProjectID = "" AndAlso cmbProject.Rows.Count > 0 Then fs_ProjectID = cmbProject.Rows(0).Cells("ProjectID").Value & ""
            ' fb_Loading is still True here, so this doesn't trigger lp_Show; the next line loads
            ' the record once.
            cmbProject.Value = fs_ProjectID
            lp_Show(fs_ProjectID)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    Private Sub lp_FillProjects()
        cmbProject.DataSource = gf_GetDataTable("SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID", cnGlobal)
        cmbProject.ValueMember = "ProjectID"
        cmbProject.DisplayMember = "ProjectID"
        fd_Loaded = Now
    End Sub

    ''' <summary>Shows the project's record and its time (after asking to save the one shown).</summary>
    Private Sub lp_Show(ByVal psProjectID As String)
        ' The user declined to leave the current record: the combo goes back to it, and the
        ' case-insensitive match in cmbProject_ValueChanged keeps that from reloading.
        If Not fo_Data.ConfirmClose(gridProjectInfo) Then
            cmbProject.Value = fs_ProjectID
            Exit Sub
        End If
        ' Edits saved from the prompt are stamped so other screens reload them.
        If fo_Data.ConfirmSaved Then lp_Stamp()
        fs_ProjectID = psProjectID
        fo_Data.Fill(psProjectID)
        gridTime.DataSource = clsScreenData.gf_Query("SELECT * FROM TimeEntry WHERE ProjectID=? ORDER BY TEDate DESC", psProjectID)
    End Sub

    Private Sub cmbProject_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.ValueChanged
        If fb_Loading OrElse cmbProject.Value Is Nothing Then Exit Sub
        ' Re-selecting the project already shown, in any letter case, reloads nothing.
        If Not String.Equals(cmbProject.Value & "", fs_ProjectID, StringComparison.OrdinalIgnoreCase) Then lp_Show(cmbProject.Value & "")
    End Sub

    ''' <summary>Reads the list and the record again when another screen or user changed the projects.</summary>
    Private Sub frmProjectCenter_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Skips a form not yet loaded, a list no older than the last stamp, and a record with
        ' unsaved edits that a reload would overwrite.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtProject OrElse fo_Data.HasChanges Then Exit Sub
        fb_Loading = True
        lp_FillProjects()
        ' The list is re-read with fb_Loading set, so restoring the selection doesn't reload;
        ' lp_Show below does that once.
        cmbProject.Value = fs_ProjectID
        fb_Loading = False
        lp_Show(fs_ProjectID)
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ' An edit still in the floating memo (which may keep the focus) goes into the record first.
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.txtMemo_LostFocus(Nothing, Nothing)
        Select Case e.Tool.Key
            Case "kSave"
                If fo_Data.Save(gridProjectInfo) Then lp_Stamp()
            Case "kRefresh"
                lp_Show(fs_ProjectID)
            Case "kMemo"
                ' Without a loaded record there is no memo to float.
                If fo_Data.Table.Rows.Count = 0 Then Exit Sub
                ' One floating memo per form: an open one is only brought forward.
                If f_FloatingMemo Is Nothing OrElse f_FloatingMemo.IsDisposed Then
                    f_FloatingMemo = New frmFloatingMemo
                    f_FloatingMemo.f_Containerform = Me
                    f_FloatingMemo.f_ContainerName = "FRMPROJECTCENTER"
                    fb_IsMemoInFloatingMode = True
                    f_FloatingMemo.Show()
                End If
                f_FloatingMemo.BringToFront()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmProjectCenter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.Close()
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridProjectInfo) Then e.Cancel = True
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

    ''' <summary>Tells the other screens (and users) that the projects changed.</summary>
    Private Sub lp_Stamp()
        g_dtProject = Now
        ' Matching fd_Loaded to the new stamp keeps this form's own Activated from reloading what
        ' it just saved.
        fd_Loaded = g_dtProject
        ff_WriteSettings("GENERAL", "G_DTPROJECT", Now.ToUniversalTime)
    End Sub

End Class
