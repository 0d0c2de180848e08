' Shows and edits the progress payments of the project picked in cmbProject, in a grid bound to a
' table read through an OleDb adapter. Activation reads the project list when it is missing or
' older than g_dtProject. Picking or leaving the project box calls fp_Fill, which first offers to
' save pending edits through fp_AskSave, then rebuilds fda_BS and fdt_BS for that project. fp_Save
' and fp_AskSave both work on those two fields, so they act only after a fill; before one they
' return True and do nothing.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The billing schedule of a project: the progress payments to bill (date, description, amount)
''' and whether each has been billed, kept in BillingSchedule.
''' </summary>
Partial Public Class frmBillSched
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmBillSched
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmBillSched
        Get
            ' A closed form is disposed, so the next use builds a fresh screen with none of the
            ' old rows or selection.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBillSched()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBillSched)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fdt_Proj As DataTable
    Private fda_BS As OleDbDataAdapter
    Private fdt_BS As DataTable
    ''' <summary>
    ''' The time the project list was last read; Activated compares it with g_dtProject to see
    ''' whether projects changed since.
    ''' </summary>
    Private fd_ListsLoaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblProj.Text = gs_Project_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Also run by the main window's background refresh: picks up new projects.</summary>
    Public Sub frmBillSched_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Reads the list on the first activation, and again only when g_dtProject is later
            ' than the last read. Repeated activations then cost no query.
            If fdt_Proj Is Nothing OrElse fd_ListsLoaded < g_dtProject Then
                ' The selection is kept so it can be restored after rebinding; a project that is
                ' no longer in the list leaves the box empty.
                Dim lo_Value As Object = cmbProject.Value
                fdt_Proj = TEData.ProjectList(cnGlobal)
                TEData.BindCombo(cmbProject, fdt_Proj, "ProjectID")
                cmbProject.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Value), lo_Value, Nothing)
                fd_ListsLoaded = Now
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fp_Fill()
        ' If the user cancels, or the save fails, the current rows and adapter stay loaded and
        ' nothing is read.
        If Not fp_AskSave() Then Exit Sub
        Try
            ' Appending "" turns a missing project into an empty string, so the query still gets a
            ' value. The adapter is kept in fda_BS because fp_Save writes through it.
            fda_BS = TEData.Adapter(cnGlobal, "SELECT * FROM BillingSchedule WHERE ProjectID = ? ORDER BY BSDate", cmbProject.Value & "")
            fdt_BS = New DataTable("BillingSchedule")
            fda_BS.Fill(fdt_BS)
            ' These defaults fill rows added from the grid's template row: the current project,
            ' today's date, and 0 for not billed.
            fdt_BS.Columns("ProjectID").DefaultValue = cmbProject.Value & ""
            fdt_BS.Columns("BSDate").DefaultValue = Date.Today
            fdt_BS.Columns("BSBilled").DefaultValue = 0
            gridProgPay.DataSource = fdt_BS
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        ' Commits the cell being edited into fdt_BS, so its change is saved too.
        gridProgPay.UpdateData()
        If fdt_BS Is Nothing Then Return True
        Try
            For Each lo_Row As DataRow In fdt_BS.Rows
                ' Only new rows get a fresh GUID as key; existing rows keep theirs.
                If lo_Row.RowState = DataRowState.Added Then lo_Row("BSID") = Guid.NewGuid
            Next
            fda_BS.Update(fdt_BS)
            ' Marks every row unchanged after the write, so fp_AskSave no longer sees edits to
            ' offer.
            fdt_BS.AcceptChanges()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            ' The edits stay pending, so the next fill or close offers them again.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the caller may go on: nothing is loaded, nothing changed, the user chose
    ''' Yes and the save worked, or the user chose No. With No, the edits are dropped by the
    ''' caller's reload or close. Cancel returns False.
    ''' </summary>
    Private Function fp_AskSave() As Boolean
        If fdt_BS Is Nothing Then Return True
        gridProgPay.UpdateData()
        ' GetChanges is Nothing when no row was added, changed or deleted.
        If fdt_BS.GetChanges Is Nothing Then Return True
        Select Case MessageBox.Show("Save the changes to the billing schedule?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return fp_Save()
            Case DialogResult.No
                Return True
        End Select
        Return False
    End Function

    Private Sub gridProgPay_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridProgPay.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "BSDate|Date", "BSDescription|Description", "BSAmount|Amount", "BSBilled|Billed")
        e.Layout.Bands(0).Columns("BSBilled").Style = ColumnStyle.CheckBox
        e.Layout.Bands(0).Columns("BSAmount").Format = "0.00"
        ' Shows an empty row at the bottom for adding payments; it takes the column defaults set
        ' in fp_Fill.
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                ' The result is not used here; after a failure the edits stay pending.
                fp_Save()
            Case "kRefresh"
                fp_Fill()
            Case "kDelete"
                ' The selected rows are deleted and saved at once, without the save question.
                For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridProgPay)
                    lo_Row.Delete()
                Next
                fp_Save()
            Case "kExport"
                TEData.ExportGrid(gridProgPay)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbProject_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.AfterCloseUp
        fp_Fill()
    End Sub

    ''' <summary>A project typed in rather than picked is loaded when the user leaves the box, so new rows take it.</summary>
    Private Sub cmbProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.Leave
        ' Compares, as strings, the project the table was loaded for with the one in the box. It
        ' reloads only when they differ, so leaving the box unchanged does not query again.
        If fdt_BS Is Nothing OrElse fdt_BS.Columns("ProjectID").DefaultValue & "" <> cmbProject.Value & "" Then fp_Fill()
    End Sub

    Private Sub frmBillSched_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is stopped when the user picks Cancel or the save fails.
        If Not fp_AskSave() Then e.Cancel = True
    End Sub

    Private Sub frmBillSched_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs the activation code once at load, so the project list is bound before the form
        ' first shows.
        frmBillSched_Activated(Nothing, Nothing)
    End Sub

End Class
