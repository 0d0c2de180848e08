Option Strict Off
Option Explicit On

''' <summary>
''' Purchase orders: the order chosen in gridPO (PurchaseOrder: number, vendor, date, client) and
''' its lines (PurchaseOrderDetail: expense item, description, quantity, cost, amount, project and
''' client). In the CREATE role the lines are written (gridPODetail); in the RECEIVE role the
''' quantity received so far is recorded on them (gridReciveItems). Both show what remains.
''' </summary>
Partial Public Class frmPO
    Inherits System.Windows.Forms.Form

    ''' <summary>The vendors an order's VendorID is looked up in.</summary>
    Private Const cs_VendorLookup As String = "SELECT EmployeeID, EmpCompany FROM Employee WHERE isSub=-1 ORDER BY EmployeeID"

    ''' <summary>What the screen is used for: writing orders or receiving their items.</summary>
    Public Enum FormRole
        CREATE = 0
        RECEIVE = 1
    End Enum

    Private fe_Role As FormRole = FormRole.CREATE
    Private fo_PO As clsScreenData
    Private fo_Lines As clsScreenData
    Private fs_ID As String = ""
    Private fd_Loaded As Date
    Private fb_Loading As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>The role; it shows the grid of that role (the main menu's export takes that grid).</summary>
    Public Property frmRole() As FormRole
        Get
            Return fe_Role
        End Get
        Set(ByVal value As FormRole)
            fe_Role = value
            gridPODetail.Visible = (value = FormRole.CREATE)
            gridReciveItems.Visible = (value = FormRole.RECEIVE)
            CType(TB.Tools("kReceive"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = (value = FormRole.RECEIVE)
            Me.Text = gs_PO_Cuslabels(0) & If(value = FormRole.RECEIVE, " - Receive Items", "s")
        End Set
    End Property

    Private Sub frmPO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fb_Loading = True
            Me.BackColor = gc_FormColor
            lblID.Text = gs_PO_Cuslabels(0) & ":"
            fo_PO = New clsScreenData("PurchaseOrder", "SELECT * FROM PurchaseOrder ORDER BY POID")
            fo_PO.Defaults("PODate") = Today
            fo_PO.gp_PrepareGrid(gridPO, "MYOBLinkID")
            LanteVo.BQTimeEntry.TEData.ShowColumns(gridPO.DisplayLayout.Bands(0), "POID|" & gs_PO_Cuslabels(0) & " Number", "VendorID|" & gs_Vendor_CusLabels(0),
                "PODate|Date", "ClientID|" & gs_Client_CusLabels(0))
            clsScreenData.gp_SetLookup(gridPO, "VendorID", cs_VendorLookup)
            clsScreenData.gp_SetLookup(gridPO, "ClientID", "SELECT ClientID, ClientCompany FROM Client ORDER BY ClientID")
            fo_Lines = New clsScreenData("PurchaseOrderDetail", "SELECT * FROM PurchaseOrderDetail WHERE POID=?", "")
            fo_Lines.Table.Columns.Add("Remaining", GetType(Double), "ISNULL(PODetailQty, 0) - ISNULL(PODetailReceived, 0)")
            AddHandler fo_Lines.Table.ColumnChanged, AddressOf lp_LineChanged
            fo_Lines.gp_PrepareGrid(gridPODetail, "POID")
            fo_Lines.gp_PrepareGrid(gridReciveItems, "POID")
            LanteVo.BQTimeEntry.TEData.ShowColumns(gridPODetail.DisplayLayout.Bands(0), "ExpID|" & gs_ExpenseCode_CusLabels(0), "PODetailDesc|Description",
                "PODetailQty|Quantity", "PODetailCost|Cost", "PODetailAmt|Amount", "ProjectID|" & gs_Project_CusLabels(0), "ClientID|" & gs_Client_CusLabels(0),
                "PODetailReceived|Received", "Remaining|Remaining")
            LanteVo.BQTimeEntry.TEData.ShowColumns(gridReciveItems.DisplayLayout.Bands(0), "ExpID|" & gs_ExpenseCode_CusLabels(0), "PODetailDesc|Description",
                "PODetailQty|Ordered", "PODetailReceived|Received", "Remaining|Remaining")
            ' What was received is recorded in Receive Items, which leaves the order as it is.
            gridPODetail.DisplayLayout.Bands(0).Columns("PODetailReceived").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            For Each ls As String In New String() {"ExpID", "PODetailDesc", "PODetailQty"}
                gridReciveItems.DisplayLayout.Bands(0).Columns(ls).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            Next
            clsScreenData.gp_SetLookup(gridPODetail, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(gridReciveItems, "ExpID", "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID")
            clsScreenData.gp_SetLookup(gridPODetail, "ProjectID", "SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID")
            clsScreenData.gp_SetLookup(gridPODetail, "ClientID", "SELECT ClientID, ClientCompany FROM Client ORDER BY ClientID")
            clsScreenData.gp_ApplyRights(TB, gridPODetail, gi_VendorSec)
            fd_Loaded = Now
            frmRole = fe_Role
            fb_Loading = False
            lp_Show()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            fb_Loading = False
        End Try
    End Sub

    ''' <summary>Shows the lines of the order active in the list (after asking to save the lines shown).</summary>
    Private Sub lp_Show()
        Dim ls As String = If(gridPO.ActiveRow Is Nothing, "", gridPO.ActiveRow.Cells("POID").Value & "")
        If ls = fs_ID AndAlso fo_Lines.Table.Rows.Count > 0 Then Exit Sub
        If Not fo_Lines.ConfirmClose(ff_Grid) Then Exit Sub
        If fo_Lines.ConfirmSaved Then lp_Stamp()
        fs_ID = ls
        fo_Lines.Defaults("POID") = ls
        fo_Lines.Fill(ls)
    End Sub

    ''' <summary>A line typed in: the amount is the quantity at the cost; an expense item gives its description, a project its client.</summary>
    Private Sub lp_LineChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        Select Case e.Column.ColumnName
            Case "PODetailQty", "PODetailCost"
                If IsNumeric(e.Row("PODetailQty")) AndAlso IsNumeric(e.Row("PODetailCost")) Then e.Row("PODetailAmt") = CDec(e.Row("PODetailQty")) * CDec(e.Row("PODetailCost"))
            Case "ExpID"
                If e.Row("PODetailDesc") & "" = "" Then lp_Fill(e.Row, "PODetailDesc", "SELECT ExpDescription FROM Expense WHERE ExpID=?", e.ProposedValue)
            Case "ProjectID"
                lp_Fill(e.Row, "ClientID", "SELECT ClientID FROM Project WHERE ProjectID=?", e.ProposedValue)
        End Select
    End Sub

    Private Shared Sub lp_Fill(ByVal pRow As DataRow, ByVal psColumn As String, ByVal psSQL As String, ByVal pID As Object)
        Dim ldt As DataTable = clsScreenData.gf_Query(psSQL, pID & "")
        If ldt.Rows.Count > 0 Then pRow(psColumn) = ldt.Rows(0)(0)
    End Sub

    ''' <summary>View Existing: the order becomes the active one in the list, with its lines shown.</summary>
    Friend Sub gp_ShowOrder(ByVal psPOID As String)
        If clsScreenData.gf_FindRow(gridPO, "POID", psPOID) OrElse fo_PO.HasChanges Then Exit Sub
        ' An order written since the list was read.
        fo_PO.Fill()
        clsScreenData.gf_FindRow(gridPO, "POID", psPOID)
    End Sub

    ''' <summary>View Existing: lists the orders (vendor, date, amount, quantity still to receive); gives the one opened, or "".</summary>
    Friend Shared Function ff_PickOrder() As String
        Using lf As New Form With {.Text = "View Existing " & gs_PO_Cuslabels(0), .Size = New Size(560, 360), .StartPosition = FormStartPosition.CenterParent,
                                   .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False, .BackColor = gc_FormColor}
            Dim lGrid As New Infragistics.Win.UltraWinGrid.UltraGrid With {.Dock = DockStyle.Fill}
            Dim lOpen As New Button With {.Text = "&Open", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            lf.Controls.Add(lGrid)
            lf.Controls.Add(lOpen)
            lf.AcceptButton = lOpen
            lGrid.DataSource = clsScreenData.gf_Query("SELECT PurchaseOrder.POID, VendorID, PODate, SUM(PODetailAmt) AS Amount, SUM(PODetailQty - IIf(IsNull(PODetailReceived), 0, PODetailReceived)) AS ToReceive " &
                "FROM PurchaseOrder LEFT JOIN PurchaseOrderDetail ON PurchaseOrder.POID = PurchaseOrderDetail.POID GROUP BY PurchaseOrder.POID, VendorID, PODate ORDER BY PurchaseOrder.POID")
            LanteVo.BQTimeEntry.TEData.ShowColumns(lGrid.DisplayLayout.Bands(0), "POID|" & gs_PO_Cuslabels(0) & " Number", "VendorID|" & gs_Vendor_CusLabels(0),
                "PODate|Date", "Amount|Amount", "ToReceive|To Receive")
            clsScreenData.gp_SetLookup(lGrid, "VendorID", cs_VendorLookup)
            lGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            AddHandler lGrid.DoubleClickRow, Sub() lf.DialogResult = DialogResult.OK
            If lf.ShowDialog() <> DialogResult.OK OrElse lGrid.ActiveRow Is Nothing Then Return ""
            Return lGrid.ActiveRow.Cells("POID").Value & ""
        End Using
    End Function

    Private Sub gridPO_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridPO.AfterRowActivate
        If Not fb_Loading Then lp_Show()
    End Sub

    Private Function ff_Grid() As Infragistics.Win.UltraWinGrid.UltraGrid
        Return If(fe_Role = FormRole.RECEIVE, gridReciveItems, gridPODetail)
    End Function

    ''' <summary>Reads the orders again when they changed elsewhere (g_dtVendorBills); the timer calls it on the default instance.</summary>
    Public Sub frmPO_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not Me.Visible Then
            ' The screen the menu opened was made with New; the timer reaches it through the default instance.
            Dim lf As frmPO = TryCast(Application.OpenForms("frmPO"), frmPO)
            If lf IsNot Nothing AndAlso lf IsNot Me Then lf.frmPO_Activated(lf, e)
            Exit Sub
        End If
        If fo_Lines Is Nothing OrElse fd_Loaded >= g_dtVendorBills OrElse fo_PO.HasChanges OrElse fo_Lines.HasChanges Then Exit Sub
        fo_PO.Fill()
        fd_Loaded = Now
        fs_ID = Nothing
        lp_Show()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_PO.AddRecord(gridPO, gs_PO_Cuslabels(0) & " Number")
            Case "kNewLine"
                If fs_ID <> "" Then fo_Lines.AddLine(ff_Grid)
            Case "kSave"
                If fo_PO.Save(gridPO) AndAlso fo_Lines.Save(ff_Grid) Then lp_Stamp()
            Case "kDelete"
                If ff_Grid.ContainsFocus Then
                    If fo_Lines.DeleteSelected(ff_Grid, "lines") Then lp_Stamp()
                ElseIf fo_PO.DeleteSelected(gridPO, gs_PO_Cuslabels(0) & "s") Then
                    gf_ExecuteQuery("DELETE FROM PurchaseOrderDetail WHERE POID NOT IN (SELECT POID FROM PurchaseOrder)", cnGlobal)
                    lp_Stamp()
                    fs_ID = Nothing
                    lp_Show()
                End If
            Case "kReceive"
                frmRole = If(CType(TB.Tools("kReceive"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked, FormRole.RECEIVE, FormRole.CREATE)
            Case "kExporttoExcel"
                clsScreenData.gp_Export(Me, ff_Grid)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub lp_Stamp()
        g_dtVendorBills = Now
        fd_Loaded = g_dtVendorBills
        ff_WriteSettings("GENERAL", "G_DTVENDORBILLS", Now.ToUniversalTime)
    End Sub

    Private Sub frmPO_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Lines Is Nothing Then Exit Sub
        If Not fo_PO.ConfirmClose(gridPO) OrElse Not fo_Lines.ConfirmClose(ff_Grid) Then e.Cancel = True
        If fo_PO.ConfirmSaved OrElse fo_Lines.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
