Option Strict Off
Option Explicit On

''' <summary>
''' The projects: the list (gridProject) picks the project whose record (f_dsProject, one row)
''' is edited below it with its memo (here or in the floating memo). Projects are added, deleted,
''' exported and cloned (frmProjectCloneOptions) here.
''' </summary>
Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmProject
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The project being edited: its table "Project" holds that one row.</summary>
    Friend f_dsProject As New DataSet
    Friend f_FloatingMemo As frmFloatingMemo
    Friend fb_IsMemoInFloatingMode As Boolean
    Private fo_List As clsScreenData
    Private fo_Data As clsScreenData
    Private fd_Loaded As Date
    ''' <summary>The project added last and not yet saved.</summary>
    Private fs_NewID As String = ""
    Private fb_Loading As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmProject
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmProject()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmProject)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The record exists before the screen loads, so a quick add can start a project at once.
        fo_Data = New clsScreenData("Project", "SELECT * FROM Project WHERE ProjectID=?", "")
        f_dsProject.Tables.Add(fo_Data.Table)
    End Sub

    Private Sub frmProject_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & "s"
            lblMemo.Text = gs_Project_CusLabels(0) & " Memo"
            fo_List = New clsScreenData("ProjectList", "SELECT * FROM Project ORDER BY ProjectID")
            fo_List.gp_PrepareGrid(gridProject, "ProjectMemo")
            gridProject.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            gridProject.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            fo_Data.gp_PrepareGrid(gridProjectInfo, "ProjectMemo")
            ' The billing method, one of those the invoice wizard bills by.
            If gridProjectInfo.DisplayLayout.Bands(0).Columns.Exists("ProjectConType") Then
                Dim lVL As New Infragistics.Win.ValueList()
                For Each ls_Method As String In frmBillRev.BillingMethods
                    lVL.ValueListItems.Add(ls_Method, ls_Method)
                Next
                gridProjectInfo.DisplayLayout.Bands(0).Columns("ProjectConType").ValueList = lVL
            End If
            Dim lMemo As New Binding("Rtf", fo_Data.Table, "ProjectMemo", True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lMemo.Format, AddressOf gp_subSetRTFFormat
            txtMemo.DataBindings.Add(lMemo)
            clsScreenData.gp_ApplyRights(TB, gridProjectInfo, gi_ProjectSec)
            txtMemo.ReadOnly = Not clsScreenData.gf_Allowed(gi_ProjectSec, 1)
            If fo_Data.Table.Rows.Count = 0 AndAlso gridProject.Rows.Count > 0 Then lp_Show(gridProject.Rows(0).Cells("ProjectID").Value & "")
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    ''' <summary>Reads the list again when another screen or user changed the projects (g_dtProject).</summary>
    Public Sub frmProject_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If fo_List Is Nothing OrElse fd_Loaded >= g_dtProject OrElse fo_Data.HasChanges Then Exit Sub
        lp_FillList()
        If fo_Data.Table.Rows.Count > 0 Then fo_Data.Fill(fo_Data.Table.Rows(0)("ProjectID") & "")
    End Sub

    Private Sub lp_FillList()
        Dim ls_ID As String = If(fo_Data.Table.Rows.Count > 0, fo_Data.Table.Rows(0)("ProjectID") & "", "")
        fo_List.Fill()
        fd_Loaded = Now
        If ls_ID <> "" Then clsScreenData.gf_FindRow(gridProject, "ProjectID", ls_ID)
    End Sub

    ''' <summary>Shows the project in the record below the list (after asking to save the one shown).</summary>
    Private Sub lp_Show(ByVal psProjectID As String)
        If fo_Data.Table.Rows.Count > 0 AndAlso String.Equals(fo_Data.Table.Rows(0)("ProjectID") & "", psProjectID, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        If Not fo_Data.ConfirmClose(gridProjectInfo) Then Exit Sub
        If Not fo_Data.ConfirmSaved Then fs_NewID = ""
        fo_Data.Fill(psProjectID)
        ' A project that the answer to the question saved shows in the list as saved, as Save makes it.
        If fo_Data.ConfirmSaved Then lp_Saved()
    End Sub

    Private Sub gridProject_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridProject.AfterRowActivate
        If fb_Loading OrElse gridProject.ActiveRow Is Nothing Then Exit Sub
        lp_Show(gridProject.ActiveRow.Cells("ProjectID").Value & "")
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        ' An edit still in the floating memo (which may keep the focus) goes into the record first.
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.txtMemo_LostFocus(Nothing, Nothing)
        Select Case e.Tool.Key
            Case "kNew"
                cmdNew_Click()
            Case "kSave"
                lp_Save()
            Case "kDelete"
                If fo_Data.Table.Rows.Count = 0 Then Exit Sub
                If fo_Data.DeleteSelected(gridProjectInfo, gs_Project_CusLabels(0)) Then lp_Stamp() : lp_FillList()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridProjectInfo) Then
                    If fo_Data.ConfirmSaved Then lp_Saved() Else lp_FillList()
                    If fo_Data.Table.Rows.Count > 0 Then fo_Data.Fill(fo_Data.Table.Rows(0)("ProjectID") & "")
                End If
            Case "kClone"
                lp_Clone()
            Case "kRecurring"
                lp_Recurring()
            Case "Export"
                clsScreenData.gp_Export(Me, gridProject)
            Case "kMemo"
                lp_FloatMemo()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Starts a new project, Active (the allocation picker lists active ones): asks for the ID and
    ''' shows its empty record. frmAllocate's quick add calls it and, once the project is saved,
    ''' picks the ID up from gs_NewlyAddedRecord.
    ''' </summary>
    Public Sub cmdNew_Click()
        If Not TB.Tools("kNew").SharedProps.Enabled Then Exit Sub
        If Not fo_Data.ConfirmClose(gridProjectInfo) Then Exit Sub
        ' A project that the answer to the question saved shows in the list as saved, as Save makes it.
        If fo_Data.ConfirmSaved Then lp_Saved()
        fo_Data.Table.Clear()
        fo_Data.Table.AcceptChanges()
        Dim lRow As DataRow = fo_Data.AddRecord(gridProjectInfo, gs_Project_CusLabels(0) & " ID")
        If lRow Is Nothing Then Exit Sub
        fs_NewID = CStr(lRow("ProjectID"))
        ' The list no longer stands on a project: clicking any, the one shown before too, shows it.
        gridProject.ActiveRow = Nothing
    End Sub

    Private Sub lp_Save()
        If Not fo_Data.Save(gridProjectInfo) Then Exit Sub
        lp_Saved()
    End Sub

    ''' <summary>After the project shown is saved: the list and the other screens show it.</summary>
    Private Sub lp_Saved()
        If fs_NewID <> "" Then gs_NewlyAddedRecord = fs_NewID
        fs_NewID = ""
        lp_Stamp()
        lp_FillList()
    End Sub

    ''' <summary>Opens the recurring schedules of the project shown (saved first).</summary>
    Private Sub lp_Recurring()
        If fo_Data.Table.Rows.Count = 0 OrElse (fo_Data.HasChanges AndAlso Not fo_Data.Save(gridProjectInfo)) Then Exit Sub
        Dim ls_ID As String = fo_Data.Table.Rows(0)("ProjectID") & ""
        Dim lf As New frmRecurringSchedule(False, 1, Guid.Empty, ls_ID, 0D, gs_Project_CusLabels(0) & " " & ls_ID)
        frmMain.DefInstance.fp_AssignParent(lf)
        lf.Show()
    End Sub

    Private Sub lp_FloatMemo()
        If fo_Data.Table.Rows.Count = 0 Then Exit Sub
        If f_FloatingMemo Is Nothing OrElse f_FloatingMemo.IsDisposed Then
            f_FloatingMemo = New frmFloatingMemo
            f_FloatingMemo.f_Containerform = Me
            f_FloatingMemo.f_ContainerName = "FRMPROJECT"
            fb_IsMemoInFloatingMode = True
            f_FloatingMemo.Show()
        End If
        f_FloatingMemo.BringToFront()
    End Sub

    ''' <summary>Tells the other screens (and users) that the projects changed.</summary>
    Private Sub lp_Stamp()
        g_dtProject = Now
        fd_Loaded = g_dtProject
        ff_WriteSettings("GENERAL", "G_DTPROJECT", Now.ToUniversalTime)
    End Sub

#Region "Clone"
    ''' <summary>
    ''' Copies the project shown under a new ID with the elements ticked in frmProjectCloneOptions:
    ''' sub-projects, rules, control, memo, invoice templates, allocations, to-dos and group
    ''' associations.
    ''' </summary>
    Private Sub lp_Clone()
        If fo_Data.Table.Rows.Count = 0 OrElse fo_Data.Table.Rows(0).RowState = DataRowState.Added Then Exit Sub
        If Not TB.Tools("kNew").SharedProps.Enabled OrElse Not fo_Data.ConfirmClose(gridProjectInfo) Then Exit Sub
        If fo_Data.ConfirmSaved Then lp_Saved()
        Dim ls_From As String = fo_Data.Table.Rows(0)("ProjectID") & ""
        Dim lf As New frmProjectCloneOptions
        If lf.ShowDialog() <> DialogResult.OK Then lf.Dispose() : Exit Sub
        Dim ls_To As String = InputBox("New " & gs_Project_CusLabels(0) & " ID for the copy of " & ls_From & ":", My.Resources.ApplicationName).Trim
        If ls_To = "" Then lf.Dispose() : Exit Sub
        If clsScreenData.gf_Query("SELECT COUNT(*) FROM Project WHERE ProjectID=?", ls_To).Rows(0)(0) > 0 Then
            MessageBox.Show(gs_Project_CusLabels(0) & " '" & ls_To & "' already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            lf.Dispose()
            Exit Sub
        End If
        Try
            Cursor.Current = Cursors.WaitCursor
            lp_CloneOne(lf, ls_From, ls_To, Nothing)
            If lf.chkSubProjects.Checked Then
                For Each lRow As DataRow In clsScreenData.gf_Query("SELECT ProjectID FROM Project WHERE ParentProjectID=?", ls_From).Rows
                    Dim ls_Sub As String = lRow("ProjectID") & ""
                    ' A sub-project named after its parent keeps its own part after the new parent's ID.
                    Dim ls_SubTo As String = If(ls_Sub.StartsWith(ls_From, StringComparison.OrdinalIgnoreCase), ls_To & ls_Sub.Substring(ls_From.Length), ls_To & ":" & ls_Sub)
                    If clsScreenData.gf_Query("SELECT COUNT(*) FROM Project WHERE ProjectID=?", ls_SubTo).Rows(0)(0) = 0 Then lp_CloneOne(lf, ls_Sub, ls_SubTo, ls_To)
                Next
            End If
            lp_Stamp()
            lp_FillList()
            clsScreenData.gf_FindRow(gridProject, "ProjectID", ls_To)
            lp_Show(ls_To)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            Cursor.Current = Cursors.Default
            lf.Dispose()
        End Try
    End Sub

    Private Sub lp_CloneOne(ByVal pOptions As frmProjectCloneOptions, ByVal psFrom As String, ByVal psTo As String, ByVal psParent As String)
        lp_CopyRows("Project", "ProjectID", psFrom, psTo, _
            Sub(r As DataRow)
                If psParent IsNot Nothing Then r("ParentProjectID") = psParent
                For Each lCol As DataColumn In r.Table.Columns
                    Dim ls As String = lCol.ColumnName.ToUpper
                    If Not pOptions.chkProjectMemos.Checked AndAlso ls = "PROJECTMEMO" Then r(lCol) = DBNull.Value
                    ' The rules are the project's own switches for time entry; a copy without them starts with them off.
                    If Not pOptions.chkProjectRules.Checked AndAlso (ls = "TEMEMOREQUIRED" OrElse ls = "USE_ACFROMBUDGETONLY" OrElse ls = "USE_EMPFROMBUDGETONLY" OrElse ls = "PROJECTCONTROLOFF") Then r(lCol) = 0
                    If Not pOptions.chkInvTemplates.Checked AndAlso ls.Contains("TEMPLATE") Then r(lCol) = DBNull.Value
                Next
            End Sub)
        If pOptions.chkProjectControl.Checked Then lp_CopyRows("ProjectControl", "ProjectID", psFrom, psTo, Nothing)
        If pOptions.chkProjectAllocations.Checked Then lp_CopyRows("EmployeeProjectData", "ProjectID", psFrom, psTo, Sub(r As DataRow) r("PredecessorTask") = DBNull.Value)
        If pOptions.chkToDoLists.Checked Then lp_CopyRows("ToDoTable", "LinkedRecordID", psFrom, psTo, Nothing)
        If pOptions.chkGroupAssoc.Checked Then lp_CopyRows("ProjectGroupDetail", "ProjectID", psFrom, psTo, Nothing)
    End Sub

    ''' <summary>Adds a copy of each row of the table whose column holds psFrom, holding psTo there (new GUID keys).</summary>
    Private Sub lp_CopyRows(ByVal psTable As String, ByVal psColumn As String, ByVal psFrom As String, ByVal psTo As String, ByVal pChange As Action(Of DataRow))
        Dim lo As clsScreenData
        Try
            lo = New clsScreenData(psTable, "SELECT * FROM " & psTable & " WHERE " & psColumn & "=?", psFrom)
        Catch ex As Exception
            ' A company file without the table has nothing of it to copy.
            gp_ExceptionHandler(ex, True, True)
            Exit Sub
        End Try
        Dim la() As DataRow = lo.Table.Select()
        For Each lRow As DataRow In la
            Dim lNew As DataRow = lo.Table.NewRow
            For Each lCol As DataColumn In lo.Table.Columns
                If Not (lCol.DataType Is GetType(Guid) AndAlso Array.IndexOf(lo.Table.PrimaryKey, lCol) >= 0) Then lNew(lCol) = lRow(lCol)
            Next
            lNew(psColumn) = psTo
            If pChange IsNot Nothing Then pChange(lNew)
            lo.Table.Rows.Add(lNew)
        Next
        If la.Length > 0 AndAlso Not lo.Save(Nothing) Then Throw New ApplicationException("The " & psTable & " rows could not be copied.")
    End Sub
#End Region

    Private Sub frmProject_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If f_FloatingMemo IsNot Nothing AndAlso Not f_FloatingMemo.IsDisposed Then f_FloatingMemo.Close()
        If Not fo_Data.ConfirmClose(gridProjectInfo) Then e.Cancel = True
        If fo_Data.ConfirmSaved Then lp_Saved()
    End Sub

End Class
