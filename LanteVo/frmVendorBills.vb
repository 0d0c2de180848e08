Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The bills of the vendors (VendorBill): vendor, number, bill and due dates above, and below the
''' expense lines of the bill chosen there (an account, an amount and a memo each). Saving posts
''' each changed bill to payables under its BillID (gf_PostBill): its lines debit their
''' accounts and its total, the bill's amount, credits accounts payable, due on its due date. A
''' bill that is paid, even in part, can't be deleted.
''' </summary>
Partial Public Class frmVendorBills
    Inherits System.Windows.Forms.Form

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date
    ''' <summary>The expense lines of each bill shown since the last save, by BillID.</summary>
    Private ReadOnly fo_Lines As New Dictionary(Of Guid, DataTable)
    Private fo_LinesBill As DataRow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmVendorBills_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Vendor_CusLabels(0) & " Bills"
            fo_Data = New clsScreenData("VendorBill", "SELECT * FROM VendorBill ORDER BY BillDate DESC")
            fo_Data.Defaults("BillDate") = Today
            fo_Data.Defaults("BillDueDate") = Today.AddDays(30)
            fo_Data.Defaults("BillAmount") = 0D
            fo_Data.Defaults("BillPaidAmount") = 0D
            fo_Data.gp_PrepareGrid(gridVendorBill)
            LanteVo.BQTimeEntry.TEData.ShowColumns(gridVendorBill.DisplayLayout.Bands(0), "VendorID|" & gs_Vendor_CusLabels(0), "BillNumber|Bill Number", "BillDate|Bill Date",
                "BillDueDate|Due Date", "BillAmount|Amount", "BillPaidAmount|Paid")
            gridVendorBill.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
            For Each ls As String In New String() {"BillAmount", "BillPaidAmount"}
                gridVendorBill.DisplayLayout.Bands(0).Columns(ls).CellActivation = Activation.NoEdit
                gridVendorBill.DisplayLayout.Bands(0).Columns(ls).Format = "N2"
            Next
            clsScreenData.gp_ApplyRights(TB, gridVendorBill, gi_VendorSec)
            fd_Loaded = Now
            clsScreenData.gp_SetLookup(gridVendorBill, "VendorID", "SELECT EmployeeID, EmpCompany FROM Employee WHERE isSub=-1 ORDER BY EmployeeID")
            lp_ShowLines()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtVendorBills) and nothing here is pending.</summary>
    Public Sub frmVendorBills_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The timer calls this on the default instance; the screen the menu opened was made with New.
        If Not Me.Visible Then
            Dim lf As frmVendorBills = TryCast(Application.OpenForms("frmVendorBills"), frmVendorBills)
            If lf IsNot Nothing AndAlso lf IsNot Me Then lf.frmVendorBills_Activated(lf, e)
            Exit Sub
        End If
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtVendorBills OrElse fo_Data.HasChanges OrElse ff_LinesChanged() Then Exit Sub
        lp_Reload()
    End Sub

    Private Sub lp_Reload()
        fo_Lines.Clear()
        fo_Data.Fill()
        fd_Loaded = Now
        lp_ShowLines()
    End Sub

    ''' <summary>Whether lines were changed since the last save (a cell being typed in counts once the grid takes it).</summary>
    Private Function ff_LinesChanged() As Boolean
        Return fo_Lines.Values.Any(Function(t) t.GetChanges() IsNot Nothing)
    End Function

    ''' <summary>The expense lines of a bill: those shown since the last save, else as posted.</summary>
    Private Function ff_Lines(ByVal pBill As DataRow) As DataTable
        Dim lg As Guid = CType(pBill("BillID"), Guid)
        If Not fo_Lines.ContainsKey(lg) Then
            fo_Lines(lg) = gf_APLines(lg)
            AddHandler fo_Lines(lg).RowChanged, AddressOf lp_LinesChanged
            AddHandler fo_Lines(lg).RowDeleted, AddressOf lp_LinesChanged
        End If
        Return fo_Lines(lg)
    End Function

    ''' <summary>Shows the lines of the active bill below the bills.</summary>
    Private Sub lp_ShowLines()
        gridBillLines.UpdateData()
        fo_LinesBill = fo_Data.ff_DataRow(gridVendorBill.ActiveRow)
        gridBillLines.Enabled = fo_LinesBill IsNot Nothing
        If fo_LinesBill Is Nothing Then
            gridBillLines.DataSource = Nothing
            Exit Sub
        End If
        gridBillLines.DataSource = ff_Lines(fo_LinesBill)
        clsScreenData.gp_SetLookup(gridBillLines, "AccountID", "SELECT AccountID, AccountName FROM AccountList WHERE IsInActive = 0 AND AccountTypeID <> 10 ORDER BY AccountID")
    End Sub

    ''' <summary>The bill's amount follows its lines.</summary>
    Private Sub lp_LinesChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If fo_LinesBill Is Nothing OrElse sender IsNot gridBillLines.DataSource Then Exit Sub
        Dim ld As Decimal = 0D
        For Each lRow As DataRow In CType(sender, DataTable).Select()
            ld += CDec(Val(lRow("Amount") & ""))
        Next
        If Val(fo_LinesBill("BillAmount") & "") <> ld Then fo_LinesBill("BillAmount") = ld
    End Sub

    Private Sub gridBillLines_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridBillLines.InitializeLayout
        LanteVo.BQTimeEntry.TEData.ShowColumns(e.Layout.Bands(0), "AccountID|Expense Account", "Amount|Amount", "Memo|Memo")
        e.Layout.Bands(0).Columns("Amount").Format = "N2"
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.Override.AllowUpdate = gridVendorBill.DisplayLayout.Override.AllowUpdate
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub gridVendorBill_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridVendorBill.AfterRowActivate
        If fo_Data IsNot Nothing Then lp_ShowLines()
    End Sub

    ''' <summary>Saves the bills and posts each one changed, or whose lines changed, to payables.</summary>
    Private Function lp_Save() As Boolean
        gridBillLines.UpdateData()
        gridVendorBill.UpdateData()
        Dim la As New List(Of DataRow)
        For Each lRow As DataRow In fo_Data.Table.Rows
            If lRow.RowState = DataRowState.Deleted Then Continue For
            Dim ldt As DataTable = Nothing
            fo_Lines.TryGetValue(CType(lRow("BillID"), Guid), ldt)
            If lRow.RowState = DataRowState.Unchanged AndAlso (ldt Is Nothing OrElse ldt.GetChanges() Is Nothing) Then Continue For
            If lRow("VendorID") & "" = "" OrElse lRow("BillNumber") & "" = "" OrElse IsDBNull(lRow("BillDate")) Then
                MessageBox.Show("Please enter the " & gs_Vendor_CusLabels(0) & ", number and date of each bill.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            la.Add(lRow)
        Next
        If Not fo_Data.Save(gridVendorBill) Then Return False
        Try
            For Each lRow As DataRow In la
                Dim ldt As DataTable = ff_Lines(lRow)
                lRow("BillAmount") = gf_PostBill(lRow, ldt)
                ldt.AcceptChanges()
            Next
            fo_Data.Save(Nothing)
            lp_Stamp()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    ''' <summary>Deletes the chosen bills that are not paid (after saving what is pending), and takes them out of the books.</summary>
    Private Sub lp_Delete()
        gridBillLines.UpdateData()
        If (fo_Data.HasChanges OrElse ff_LinesChanged()) AndAlso Not lp_Save() Then Exit Sub
        For Each lGridRow As UltraGridRow In gridVendorBill.Selected.Rows.Cast(Of UltraGridRow).Concat({gridVendorBill.ActiveRow})
            Dim lRow As DataRow = fo_Data.ff_DataRow(lGridRow)
            If lRow IsNot Nothing AndAlso Val(lRow("BillPaidAmount") & "") <> 0 Then
                MessageBox.Show("Bill " & lRow("BillNumber") & " is paid and can't be deleted.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next
        If Not fo_Data.DeleteSelected(gridVendorBill, "bills") Then Exit Sub
        gp_RemoveDeletedBills()
        lp_Stamp()
        lp_Reload()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridVendorBill, "Bill ID")
                lp_ShowLines()
            Case "kSave"
                lp_Save()
            Case "kDelete"
                lp_Delete()
            Case "kRefresh"
                If ff_ConfirmClose() Then lp_Reload()
            Case "kExporttoExcel"
                clsScreenData.gp_Export(Me, gridVendorBill)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtVendorBills = Now
        fd_Loaded = g_dtVendorBills
        ff_WriteSettings("GENERAL", "G_DTVENDORBILLS", Now.ToUniversalTime)
    End Sub

    Private Sub frmVendorBills_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not ff_ConfirmClose() Then e.Cancel = True
    End Sub

    ''' <summary>Asks whether to save changed bills or lines (posting them on Yes); False keeps them on the screen.</summary>
    Private Function ff_ConfirmClose() As Boolean
        gridBillLines.UpdateData()
        gridVendorBill.UpdateData()
        If fo_Data Is Nothing OrElse Not (fo_Data.HasChanges OrElse ff_LinesChanged()) Then Return True
        Select Case MessageBox.Show("Save the changes?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return lp_Save()
            Case DialogResult.Cancel
                Return False
        End Select
        Return True
    End Function

End Class
