' Keeps the retainers clients paid in advance: rows of RetainerHistory, for all clients or only
' the one picked in cmbClient. fp_Fill builds an OleDb adapter and a fresh table for the current
' pick, and gridRetainer edits that table. fp_Save commits the grid and gives each new row a GUID
' key before the adapter writes all changes. Changing the client always saves first and refills
' only if the save succeeded. Activated reloads the client list whenever the shared g_dtClient
' stamp is newer than the list. fp_Recurring gives a saved retainer a TransactionID and opens its
' recurring schedule.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Retainers: the amounts clients paid in advance (RetainerHistory), for all clients or one,
''' entered and changed in gridRetainer.
''' </summary>
Partial Public Class frmRetainerBilling
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmRetainerBilling
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmRetainerBilling
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmRetainerBilling()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmRetainerBilling)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fdt_Client As DataTable
    Private fda_R As OleDbDataAdapter
    Private fdt_R As DataTable
    Private fd_ListsLoaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The label follows the client term set up for the company.
        lblClient.Text = gs_Client_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Also run by the main window's background refresh: picks up new clients.</summary>
    Public Sub frmRetainerBilling_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' This runs on the first activation, or after another screen stamped g_dtClient later
            ' than this list was read.
            If fdt_Client Is Nothing OrElse fd_ListsLoaded < g_dtClient Then
                ' The pick is held before rebinding, since the new list replaces the old one under
                ' the combo.
                Dim lo_Value As Object = cmbClient.Value
                fdt_Client = TEData.Table(cnGlobal, "SELECT ClientID, ClientLName, ClientFName, ClientCompany FROM Client ORDER BY ClientID")
                TEData.BindCombo(cmbClient, fdt_Client, "ClientID")
                ' The old pick is kept only if that client is still in the new list; otherwise the
                ' combo is cleared.
                cmbClient.Value = If(TEData.InList(fdt_Client, "ClientID", lo_Value), lo_Value, Nothing)
                fd_ListsLoaded = Now
                ' Retainers are read only the first time. Later client reloads leave the grid and
                ' its edits alone.
                If fdt_R Is Nothing Then fp_Fill()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fp_Fill()
        Try
            ' Concatenating "" turns Nothing or DBNull into "", so an empty pick means every
            ' client.
            If cmbClient.Value & "" = "" Then
                fda_R = TEData.Adapter(cnGlobal, "SELECT * FROM RetainerHistory ORDER BY ClientID, RetainerDate")
            Else
                fda_R = TEData.Adapter(cnGlobal, "SELECT * FROM RetainerHistory WHERE ClientID = ? ORDER BY RetainerDate", cmbClient.Value & "")
            End If
            fdt_R = New DataTable("RetainerHistory")
            fda_R.Fill(fdt_R)
            ' Rows added in the grid start with today's date.
            fdt_R.Columns("RetainerDate").DefaultValue = Date.Today
            ' With one client picked, new rows take that client. With all clients shown, new rows
            ' have none until the user picks one, and fp_Save checks for that.
            If cmbClient.Value & "" <> "" Then fdt_R.Columns("ClientID").DefaultValue = cmbClient.Value & ""
            gridRetainer.DataSource = fdt_R
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        ' The cell being edited is pushed into fdt_R first, so the scan below sees it.
        gridRetainer.UpdateData()
        ' Before the first fill there is nothing to write, which counts as success.
        If fdt_R Is Nothing Then Return True
        Try
            For Each lo_Row As DataRow In fdt_R.Rows
                ' Only added rows get a new key; edited rows keep the RetainerID they were read
                ' with.
                If lo_Row.RowState = DataRowState.Added Then
                    If lo_Row("ClientID") & "" = "" Then
                        MessageBox.Show("Please select " & gs_Client_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Returning here skips the Update entirely, so the edits to other rows
                        ' stay unsaved as well.
                        Return False
                    End If
                    lo_Row("RetainerID") = Guid.NewGuid
                End If
            Next
            ' The adapter sends the inserts, updates and deletes. AcceptChanges then marks every
            ' row unchanged so the next save does not send them again.
            fda_R.Update(fdt_R)
            fdt_R.AcceptChanges()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    Private Sub gridRetainer_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridRetainer.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "RetainerDate|Date", "ClientID|" & gs_Client_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "RetainerAmt|Amount", "RetainerMemo|Memo")
        ' fdt_Client is already loaded here, because fp_Fill first runs from Activated after the
        ' client query.
        TEData.KeyValueList(e.Layout, e.Layout.Bands(0), "ClientID", fdt_Client, "ClientID")
        TEData.KeyValueList(e.Layout, e.Layout.Bands(0), "ProjectID", TEData.ProjectList(cnGlobal), "ProjectID")
        e.Layout.Bands(0).Columns("RetainerAmt").Format = "0.00"
        ' New retainers are entered in an empty row kept at the bottom of the grid.
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                fp_Save()
            Case "kRefresh"
                fp_Fill()
            Case "kDelete"
                ' The selected rows are deleted in the table and written at once by fp_Save.
                For Each lo_Row As UltraGridRow In TEData.SelectedRows(gridRetainer)
                    lo_Row.Delete()
                Next
                fp_Save()
            Case "kRecurring"
                fp_Recurring()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Opens the recurring schedule of the active retainer (saved first), which is kept under the
    ''' retainer's TransactionID; only retainers of a project come due, as the due check reads them.
    ''' </summary>
    Private Sub fp_Recurring()
        ' The add-row has no record, and saving first makes sure the retainer exists before a
        ' schedule refers to it. A failed save stops here.
        If gridRetainer.ActiveRow Is Nothing OrElse gridRetainer.ActiveRow.IsAddRow OrElse Not fp_Save() Then Exit Sub
        Dim lo_ID As Object = gridRetainer.ActiveRow.Cells("RetainerID").Value
        ' The row is found by its key. Deleted rows are skipped because their current values
        ' cannot be read.
        Dim lo_Row As DataRow = fdt_R.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r.RowState <> DataRowState.Deleted AndAlso r("RetainerID").Equals(lo_ID))
        If lo_Row Is Nothing Then Exit Sub
        ' The recurring schedule is kept per project, so a retainer without one is refused.
        If lo_Row("ProjectID") & "" = "" Then
            MessageBox.Show("Please select the " & gs_Project_CusLabels(0) & " of the retainer first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The first time, the retainer gets a new TransactionID, which is saved before the
        ' schedule opens so the schedule and the retainer keep the same ID.
        If IsDBNull(lo_Row("TransactionID")) Then
            lo_Row("TransactionID") = Guid.NewGuid
            If Not fp_Save() Then Exit Sub
        End If
        ' Val turns a blank amount into 0. The schedule's title is "Retainer " followed by the
        ' client ID.
        Dim lf As New frmRecurringSchedule(False, 1, CType(lo_Row("TransactionID"), Guid), lo_Row("ProjectID") & "", CDec(Val(lo_Row("RetainerAmt") & "")), "Retainer " & lo_Row("ClientID"))
        frmMain.DefInstance.fp_AssignParent(lf)
        lf.Show()
    End Sub

    Private Sub cmbClient_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClient.AfterCloseUp
        ' Pending edits are saved before the other client's rows are read. If the save fails, the
        ' current rows and edits stay in the grid.
        If fp_Save() Then fp_Fill()
    End Sub

    ''' <summary>A client typed in rather than picked is loaded when the user leaves the box, so new rows take it.</summary>
    Private Sub cmbClient_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClient.Leave
        ' fp_Fill set ClientID's default to the client it loaded, so a mismatch means a new
        ' client. Example: loaded for C01, the user types C02 and leaves, so the screen saves and
        ' refills for C02. With all clients loaded, the default is DBNull, which reads as "", so
        ' an empty box reloads nothing.
        If fdt_R Is Nothing OrElse fdt_R.Columns("ClientID").DefaultValue & "" <> cmbClient.Value & "" Then cmbClient_AfterCloseUp(sender, e)
    End Sub

    Private Sub frmRetainerBilling_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs the same code so the lists and retainers are filled before the screen first
        ' shows.
        frmRetainerBilling_Activated(Nothing, Nothing)
    End Sub

End Class
