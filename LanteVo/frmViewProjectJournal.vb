' Lists the project journal entries in a read-only grid, filtered by the project chosen in
' cmbProject, whose first item "(All)" stands for every project. Load builds the project list and
' the screen data; each later change of the combo refills the grid through lp_Fill, which turns
' the choice into the two query parameters. Entries are opened or added in a modal
' frmProjectJournal, and the list is read again after it closes.
Option Strict Off
Option Explicit On

''' <summary>
''' The project journal (ProjectJournal): the entries of the project chosen in cmbProject (or of
''' all projects), opened, added (frmProjectJournal) and deleted here.
''' </summary>
Partial Public Class frmViewProjectJournal
    Inherits System.Windows.Forms.Form

    Private fo_Data As clsScreenData
    ''' <summary>
    ''' Set during Load so that the combo's value changes made while setting it up don't fill the
    ''' list.
    ''' </summary>
    Private fb_Loading As Boolean
    Private Const cs_All As String = "(All)"

    Private Sub frmViewProjectJournal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & " Journal"
            lblProject.Text = gs_Project_CusLabels(0) & ":"
            Dim ldt As DataTable = gf_GetDataTable("SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID", cnGlobal)
            ' The "(All)" row has only its ProjectID set and goes first, so it heads the
            ' drop-down.
            Dim lAll As DataRow = ldt.NewRow
            lAll("ProjectID") = cs_All
            ldt.Rows.InsertAt(lAll, 0)
            cmbProject.DataSource = ldt
            cmbProject.ValueMember = "ProjectID"
            cmbProject.DisplayMember = "ProjectID"
            cmbProject.Value = cs_All
            ' The second value is 1 when every project's entries are listed.
            fo_Data = New clsScreenData("ProjectJournal", "SELECT * FROM ProjectJournal WHERE ProjectID=? OR ?=1 ORDER BY JournalDate DESC", cs_All, 1)
            fo_Data.gp_PrepareGrid(gridJournal)
            ' Entries are never edited in the grid; they are changed only through
            ' frmProjectJournal.
            gridJournal.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            clsScreenData.gp_SetLookup(gridJournal, "JournalType", "SELECT * FROM ProjectJournalType ORDER BY JournalType")
            clsScreenData.gp_ApplyRights(TB, gridJournal, gi_ProjectJournalSec)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    Private Sub cmbProject_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.ValueChanged
        If Not fb_Loading AndAlso fo_Data IsNot Nothing Then lp_Fill()
    End Sub

    Private Sub lp_Fill()
        ' An empty choice counts as "(All)". Choosing P1 fills with ("P1", 0), so only P1's rows
        ' match; "(All)" fills with ("(All)", 1), so every row matches.
        Dim ls As String = If(cmbProject.Value Is Nothing, cs_All, cmbProject.Value & "")
        fo_Data.Fill(ls, If(ls = cs_All, 1, 0))
    End Sub

    ''' <summary>Opens the entry of the active row, or a new entry for the chosen project; the list is read again after.</summary>
    Private Sub lp_Open(ByVal pbNew As Boolean)
        ' The entry screen opens read-only when the user lacks right 1 of the journal.
        Dim lf As New frmProjectJournal(Not clsScreenData.gf_Allowed(gi_ProjectJournalSec, 1))
        If pbNew Then
            lf.bInsertMode = True
            ' With "(All)" chosen, the new entry starts with no project.
            lf.ls_ProjectID = If(cmbProject.Value Is Nothing OrElse cmbProject.Value & "" = cs_All, "", cmbProject.Value & "")
            lf.ls_EmployeeID = gs_UserID
        Else
            Dim lRow As DataRow = fo_Data.ff_DataRow(gridJournal.ActiveRow)
            ' With no active row, nothing opens.
            If lRow Is Nothing Then Exit Sub
            lf.fg_JournalID = CType(lRow("JournalID"), Guid)
        End If
        lf.ShowDialog()
        lf.Dispose()
        ' Refilled after the dialog closes so that added or changed entries show.
        lp_Fill()
    End Sub

    Private Sub gridJournal_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridJournal.DoubleClickRow
        lp_Open(False)
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                lp_Open(True)
            Case "kOpen"
                lp_Open(False)
            Case "kDelete"
                fo_Data.DeleteSelected(gridJournal, "journal entries")
            Case "kRefresh"
                lp_Fill()
            Case "Export"
                clsScreenData.gp_Export(Me, gridJournal)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
