' Lists the LinkedFiles rows of the project chosen in cmbProject and lets the user attach, open
' and remove them. The screen query has one ? parameter, the project ID, supplied on each Fill.
' Load checks the read right, fills the project list and prepares the grid and toolbar rights. It
' then selects the first project, which fires ValueChanged and loads that project's documents.
' Changing project first asks about unsaved changes through ConfirmClose. Attaching adds one row
' per chosen file and saves at once; deleting removes rows only.
Option Strict Off
Option Explicit On

''' <summary>
''' The documents of a project: the files attached to the project chosen in cmbProject
''' (LinkedFiles rows of EntryType 1 whose LinkedRecordID is the project), attached, opened and
''' removed here.
''' </summary>
Partial Public Class frmDocManagement
    Inherits System.Windows.Forms.Form

    Private Const cProjectEntry As Integer = 1
    Private fo_Data As clsScreenData
    ''' <summary>
    ''' Set while Load fills the controls, so ValueChanged does not load documents before fo_Data
    ''' exists.
    ''' </summary>
    Private fb_Loading As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Whether the user may see the documents; read after the screen is shown, which then closes it when not.</summary>
    Public ReadOnly Property fbAllowRead() As Boolean
        Get
            Return clsScreenData.gf_Allowed(gi_FileLinking, 0)
        End Get
    End Property

    Private Sub frmDocManagement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Leaving here keeps fo_Data Nothing, so ValueChanged and FormClosing do nothing on
            ' this screen.
            If Not fbAllowRead Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            fb_Loading = True
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & " Documents"
            lblProject.Text = gs_Project_CusLabels(0) & ":"
            cmbProject.DataSource = gf_GetDataTable("SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID", cnGlobal)
            cmbProject.ValueMember = "ProjectID"
            ' The list shows project IDs, not names, though names are read.
            cmbProject.DisplayMember = "ProjectID"
            ' EntryType is fixed in the SQL text; only the project ID is a parameter.
            fo_Data = New clsScreenData("LinkedFiles", "SELECT * FROM LinkedFiles WHERE EntryType=" & cProjectEntry & " AND LinkedRecordID=? ORDER BY FilePath", "")
            fo_Data.gp_PrepareGrid(gridDocuments, "EntryType", "LinkedRecordID")
            clsScreenData.gp_ApplyRights(TB, gridDocuments, gi_FileLinking)
            ' Cleared before the first project is selected, so that selection loads its documents.
            fb_Loading = False
            If cmbProject.Rows.Count > 0 Then cmbProject.Value = cmbProject.Rows(0).Cells("ProjectID").Value
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            ' Cleared again here so an exception during setup cannot leave ValueChanged blocked.
            fb_Loading = False
        End Try
    End Sub

    Private Sub cmbProject_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.ValueChanged
        If fb_Loading OrElse fo_Data Is Nothing Then Exit Sub
        ' Appending "" passes the value as a string; if the user cancels at ConfirmClose, the grid
        ' keeps its rows.
        If fo_Data.ConfirmClose(gridDocuments) Then fo_Data.Fill(cmbProject.Value & "")
    End Sub

    Private Sub gridDocuments_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridDocuments.DoubleClickRow
        lp_Open()
    End Sub

    Private Sub lp_Open()
        Dim lRow As DataRow = fo_Data.ff_DataRow(gridDocuments.ActiveRow)
        ' Nothing opens when no data row is found for the active grid row.
        If lRow IsNot Nothing Then gp_Navigate(Me, lRow("FilePath") & "")
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                ' Without a chosen project there is no LinkedRecordID to give the new rows, so
                ' nothing is added.
                If cmbProject.Value Is Nothing Then Exit Sub
                Using ldlg As New OpenFileDialog With {.Multiselect = True}
                    If ldlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    For Each ls As String In ldlg.FileNames
                        Dim lRow As DataRow = fo_Data.Table.NewRow
                        lRow("FilePath") = ls
                        lRow("EntryType") = cProjectEntry
                        lRow("LinkedRecordID") = cmbProject.Value & ""
                        ' Set only where the table has that column.
                        If fo_Data.Table.Columns.Contains("LastUpdated") Then lRow("LastUpdated") = Now
                        fo_Data.Table.Rows.Add(lRow)
                    Next
                    ' One Save writes every row added above: choosing three files adds and saves
                    ' three rows for the project.
                    fo_Data.Save(gridDocuments)
                End Using
            Case "kOpen"
                lp_Open()
            Case "kSave"
                fo_Data.Save(gridDocuments)
            Case "kDelete"
                ' Only the LinkedFiles rows are deleted; the wording tells the user the files on
                ' disk remain.
                fo_Data.DeleteSelected(gridDocuments, "documents (the files stay where they are)")
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmDocManagement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing stops when ConfirmClose returns False, leaving the pending changes in place.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridDocuments) Then e.Cancel = True
    End Sub

End Class
