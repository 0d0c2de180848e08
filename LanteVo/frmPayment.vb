' Lists the payments dated within the chosen time frame in gridP, and applies the payment on the
' active row to its client's invoices in gridInv. fp_Fill loads the payments through an adapter,
' and the active row sets fo_InvFor, from which fp_FillInvoices builds fdt_Inv with the computed
' Owed, Applied and Pay columns. Edits in gridInv update Balance and Pay from Applied and refresh
' the summary label. fp_Save writes new payments one by one, clears the applications of deleted
' ones, pushes the remaining changes and then rewrites the applications of fo_InvFor. fo_InvFor
' and fdt_Inv are shared by most methods, so switching to another payment saves pending
' applications first.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Payments received from clients over a time frame, entered and changed in gridP and saved to
''' Payment, and applied to the open invoices of the payment's client picked in gridInv. A payment
''' already deposited is not deleted.
''' </summary>
Partial Public Class frmPayment
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmPayment
    ''' <summary>
    ''' Set True only while the DefInstance getter constructs a new form.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmPayment
        Get
            ' A disposed instance is replaced, so reopening after a close builds a fresh form that
            ' loads its data again.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmPayment()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmPayment)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept from fp_Fill so that fp_Save writes through the same adapter that produced fdt_P.
    ''' </summary>
    Private fda_P As OleDbDataAdapter
    Private fdt_P As DataTable
    ''' <summary>
    ''' Rebuilt by every fp_FillInvoices call, so unsaved applications are lost unless they are
    ''' saved before the rebuild.
    ''' </summary>
    Private fdt_Inv As DataTable
    ''' <summary>The payment whose client's invoices gridInv shows.</summary>
    Private fo_InvFor As DataRow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The frame starts at "This Month" and the pickers show its dates; the data itself is
        ' loaded in the Load handler.
        cmbTimeFrame.Items.AddRange(TEData.TimeFrames)
        cmbTimeFrame.Text = "This Month"
        fp_ShowFrameDates()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_ShowFrameDates()
        TEData.ShowFrameDates(cmbTimeFrame.Text, dateFrom, dateTo)
    End Sub

    Private Sub fp_Fill()
        Try
            Dim ld_From As Date = dateFrom.Value.Date, ld_To As Date = dateTo.Value.Date
            ' The picker dates go through TEData.FrameDates together with the frame name before
            ' the query uses them.
            TEData.FrameDates(cmbTimeFrame.Text, ld_From, ld_To)
            ' The upper bound is exclusive and set to the day after ld_To, so payments at any time
            ' on the last day count: with To on 31 Jan, the query uses PayDate < 1 Feb.
            fda_P = TEData.Adapter(cnGlobal, "SELECT * FROM Payment WHERE PayDate >= ? AND PayDate < ? ORDER BY PayDate", ld_From, ld_To.AddDays(1))
            fdt_P = New DataTable("Payment")
            fda_P.Fill(fdt_P)
            ' A row added in the template gets today's date unless another date is entered.
            fdt_P.Columns("PayDate").DefaultValue = Date.Today
            gridP.DataSource = fdt_P
            ' With no active row, fp_DataRow returns Nothing, and the invoice panel shows the hint
            ' instead of invoices.
            fp_FillInvoices(fp_DataRow(gridP.ActiveRow))
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        ' These calls commit any cell still being edited into the tables, so the checks below see
        ' the typed values.
        gridP.UpdateData()
        gridInv.UpdateData()
        If fdt_P Is Nothing Then Return True
        ' The sum of Applied is compared with PayAmt only while the payment shown still exists.
        If fdt_Inv IsNot Nothing AndAlso fp_Live(fo_InvFor) AndAlso fp_Applied() > fp_PayAmt() Then
            MessageBox.Show("The amounts applied are more than the payment.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Try
            For Each lo_Row As DataRow In fdt_P.Rows
                ' Added rows are inserted one at a time, each getting its PayID just before it is
                ' written, so the next NextNumber call sees that row. A row missing its client or
                ' amount stops the save, but rows already inserted stay written.
                If lo_Row.RowState = DataRowState.Added Then
                    If lo_Row("ClientID") & "" = "" OrElse Not IsNumeric(lo_Row("PayAmt")) Then
                        MessageBox.Show("Please enter the " & gs_Client_CusLabels(0) & " and the amount.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                    lo_Row("PayID") = TEData.NextNumber(cnGlobal, "Payment", "PayID")
                    If fdt_P.Columns.Contains("IsLegacy") Then lo_Row("IsLegacy") = 0
                    If IsDBNull(lo_Row("PayMethod")) Then lo_Row("PayMethod") = "1"
                    fda_P.Update(New DataRow() {lo_Row})
                End If
            Next
            ' A payment deleted is applied to nothing any more.
            For Each lo_Row As DataRow In fdt_P.Select("", "", DataViewRowState.Deleted)
                ' A deleted row can only be read through its Original version.
                TEData.Exec(cnGlobal, "DELETE FROM TransactionTable WHERE PayID = ?", lo_Row("PayID", DataRowVersion.Original) & "")
            Next
            ' This writes the edited and deleted rows; the added rows were already written above.
            fda_P.Update(fdt_P)
            fdt_P.AcceptChanges()
            ' Runs after the payments are written, so a new payment already has the PayID its
            ' applications need.
            fp_SaveApplied()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    Private Sub fp_Delete()
        Dim lo_Rows As List(Of UltraGridRow) = TEData.SelectedRows(gridP)
        If lo_Rows.Count = 0 Then Exit Sub
        ' Every selected payment is checked before any row is removed; one deposited payment
        ' cancels the whole delete.
        For Each lo_Row As UltraGridRow In lo_Rows
            If CInt(TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM DepositDetails WHERE PayID = ?", lo_Row.Cells("PayID").Value & "")) > 0 Then
                MessageBox.Show("Payment " & lo_Row.Cells("PayID").Value & " has been deposited and cannot be deleted.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next
        If MessageBox.Show("Delete the selected payments?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        For Each lo_Row As UltraGridRow In lo_Rows
            lo_Row.Delete()
        Next
        ' The delete is saved at once, which also removes the deleted payments' applications.
        fp_Save()
    End Sub

    ''' <summary>The data row a grid row shows.</summary>
    Private Shared Function fp_DataRow(ByVal pRow As UltraGridRow) As DataRow
        If pRow Is Nothing Then Return Nothing
        ' A grid bound to a DataTable hands back a DataRowView; template rows and empty rows give
        ' Nothing.
        If TypeOf pRow.ListObject Is DataRowView Then Return CType(pRow.ListObject, DataRowView).Row
        Return TryCast(pRow.ListObject, DataRow)
    End Function

    ''' <summary>A payment that is not deleted (one still being added in the grid counts).</summary>
    Private Function fp_Live(ByVal pRow As DataRow) As Boolean
        Return pRow IsNot Nothing AndAlso pRow.RowState <> DataRowState.Deleted
    End Function

    ''' <summary>
    ''' Shows the invoices of the payment's client that are owed (or that the payment is applied to),
    ''' with the amount of the payment applied to each; Owed is the balance without this payment.
    ''' </summary>
    Private Sub fp_FillInvoices(ByVal pPayment As DataRow)
        fo_InvFor = pPayment
        ' A deleted or missing payment leaves both the client and the PayID empty, so no applied
        ' amounts are looked up.
        Dim ls_Client As String = If(fp_Live(pPayment), pPayment("ClientID") & "", "")
        Dim ls_PayID As String = If(ls_Client = "", "", pPayment("PayID") & "")
        fdt_Inv = TEData.Invoices(cnGlobal, "ClientID = ?", ls_Client)
        fdt_Inv.Columns.Add("Owed", GetType(Decimal))
        fdt_Inv.Columns.Add("Applied", GetType(Decimal))
        fdt_Inv.Columns.Add("Pay", GetType(Boolean))
        ' Select() returns a copy of the rows, so rows can be deleted while the loop runs.
        For Each lo_Row As DataRow In fdt_Inv.Select()
            Dim lo_Applied As Object = If(ls_PayID = "", Nothing, TEData.Scalar(cnGlobal, "SELECT SUM(TransactionManInvPaidToday) FROM TransactionTable WHERE PayID = ? AND TransactionInvNum = ?", ls_PayID, lo_Row("TransactionInvNum")))
            lo_Row("Applied") = If(IsNumeric(lo_Applied), CDec(lo_Applied), 0D)
            ' Worked example: a Balance of 300 with 100 of this payment applied gives Owed 400 and
            ' Pay ticked. An invoice with a Balance of 0 and nothing applied is dropped.
            lo_Row("Owed") = CDec(lo_Row("Balance")) + CDec(lo_Row("Applied"))
            lo_Row("Pay") = CDec(lo_Row("Applied")) <> 0D
            If CDec(lo_Row("Owed")) <= 0D AndAlso Not CBool(lo_Row("Pay")) Then lo_Row.Delete()
        Next
        ' This removes the dropped rows and marks the table unchanged, so GetChanges reports only
        ' the user's later edits.
        fdt_Inv.AcceptChanges()
        gridInv.DataSource = fdt_Inv
        fp_ShowApplied()
    End Sub

    Private Function fp_PayAmt() As Decimal
        ' A missing, deleted or amountless payment counts as 0, so no amount can be applied from
        ' it.
        If Not fp_Live(fo_InvFor) OrElse Not IsNumeric(fo_InvFor("PayAmt")) Then Return 0D
        Return CDec(fo_InvFor("PayAmt"))
    End Function

    Private Function fp_Applied() As Decimal
        Dim ld_Applied As Decimal = 0D
        For Each lo_Row As DataRow In fdt_Inv.Rows
            ld_Applied += CDec(lo_Row("Applied"))
        Next
        Return ld_Applied
    End Function

    ''' <summary>What the client owes and how much of the payment is applied.</summary>
    Private Sub fp_ShowApplied()
        If Not fp_Live(fo_InvFor) OrElse fo_InvFor("ClientID") & "" = "" Then
            lblInv.Text = "Pick a payment to apply it to the open invoices of its " & gs_Client_CusLabels(0) & "."
            Exit Sub
        End If
        Dim ld_Owed As Decimal = 0D
        For Each lo_Row As DataRow In fdt_Inv.Rows
            ' Balance already reflects the current Applied edits, so this total is what stays owed
            ' after the payment.
            ld_Owed += CDec(lo_Row("Balance"))
        Next
        lblInv.Text = String.Format("{0} {1} owes {2:0.00}.   Payment {3:0.00}: applied {4:0.00}, unapplied {5:0.00}.",
            gs_Client_CusLabels(0), fo_InvFor("ClientID"), ld_Owed, fp_PayAmt(), fp_Applied(), fp_PayAmt() - fp_Applied())
    End Sub

    ''' <summary>Writes the amounts of the payment shown applied to its client's invoices (the rows with its PayID).</summary>
    Private Sub fp_SaveApplied()
        ' Nothing is written unless gridInv was edited since the last fill.
        If Not fp_Live(fo_InvFor) OrElse fdt_Inv Is Nothing OrElse fdt_Inv.GetChanges Is Nothing Then Exit Sub
        Dim ls_PayID As String = fo_InvFor("PayID") & ""
        If ls_PayID = "" Then Exit Sub
        Dim ld_Date As Date = If(IsDate(fo_InvFor("PayDate")), CDate(fo_InvFor("PayDate")), Date.Today)
        ' All the payment's applications are replaced: deleted first, then only the positive
        ' amounts are written again.
        TEData.Exec(cnGlobal, "DELETE FROM TransactionTable WHERE PayID = ?", ls_PayID)
        For Each lo_Row As DataRow In fdt_Inv.Rows
            If CDec(lo_Row("Applied")) > 0D Then TEData.ApplyPayment(cnGlobal, ls_PayID, lo_Row("TransactionInvNum") & "", CDec(lo_Row("Applied")), ld_Date)
        Next
        ' The reload takes Balance back from the database.
        fp_FillInvoices(fo_InvFor)
    End Sub

    Private Sub gridInv_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridInv.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        TEData.ShowColumns(lo_Band, "Pay|Pay", "TransactionInvNum|Invoice #", "InvoiceDate|Date", "ProjectID|" & gs_Project_CusLabels(0),
            "TransactionInvBillAmt|Amount", "Balance|Balance", "Applied|Applied")
        ' Every column is read-only except Pay and Applied.
        For li As Integer = 0 To lo_Band.Columns.Count - 1
            lo_Band.Columns(li).CellActivation = Activation.NoEdit
        Next
        lo_Band.Columns("Pay").CellActivation = Activation.AllowEdit
        lo_Band.Columns("Pay").Style = ColumnStyle.CheckBox
        lo_Band.Columns("Applied").CellActivation = Activation.AllowEdit
        For Each ls_Col As String In New String() {"TransactionInvBillAmt", "Balance", "Applied"}
            lo_Band.Columns(ls_Col).Format = "0.00"
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>A ticked invoice takes what is left of the payment, up to what it owes; an amount may also be typed.</summary>
    Private Sub gridInv_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles gridInv.AfterCellUpdate
        Dim lo_Row As DataRow = fp_DataRow(e.Cell.Row)
        If lo_Row Is Nothing Then Exit Sub
        If IsDBNull(lo_Row("Applied")) Then lo_Row("Applied") = 0D
        If e.Cell.Column.Key = "Pay" Then
            ' Ticking takes the unapplied remainder, with this row's own share added back, capped
            ' at Owed and floored at 0. Example: a payment of 500 with 350 applied elsewhere and
            ' an Owed of 200 gets min(200, 150) = 150. Unticking applies 0.
            lo_Row("Applied") = If(CBool(lo_Row("Pay")), Math.Max(0D, Math.Min(CDec(lo_Row("Owed")), fp_PayAmt() - fp_Applied() + CDec(lo_Row("Applied")))), 0D)
        End If
        ' A typed amount also goes through here: Balance follows it, and Pay is ticked for any
        ' amount other than 0.
        lo_Row("Balance") = CDec(lo_Row("Owed")) - CDec(lo_Row("Applied"))
        lo_Row("Pay") = CDec(lo_Row("Applied")) <> 0D
        fp_ShowApplied()
    End Sub

    ''' <summary>A click on Pay takes effect at once, not when the cell is left.</summary>
    Private Sub gridInv_CellChange(ByVal sender As Object, ByVal e As CellEventArgs) Handles gridInv.CellChange
        ' Leaving edit mode commits the checkbox, so AfterCellUpdate runs on the click itself.
        If e.Cell.Column.Key = "Pay" Then gridInv.PerformAction(UltraGridAction.ExitEditMode)
    End Sub

    ''' <summary>Another payment picked: the applications of the one shown are saved first.</summary>
    Private Sub gridP_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridP.AfterRowActivate
        Dim lo_Row As DataRow = fp_DataRow(gridP.ActiveRow)
        ' Activating the payment already shown keeps its edits instead of rebuilding the invoices.
        If lo_Row Is fo_InvFor Then Exit Sub
        ' When the save fails, the previous payment's invoices stay in gridInv.
        If fdt_Inv IsNot Nothing AndAlso fdt_Inv.GetChanges IsNot Nothing AndAlso Not fp_Save() Then Exit Sub
        fp_FillInvoices(lo_Row)
    End Sub

    Private Sub gridP_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles gridP.AfterCellUpdate
        ' A client change, or an edit to a row other than the one shown, rebuilds the invoices;
        ' other edits to the shown payment only refresh the label.
        If e.Cell.Column.Key = "ClientID" OrElse fp_DataRow(e.Cell.Row) IsNot fo_InvFor Then
            fp_FillInvoices(fp_DataRow(e.Cell.Row))
        Else
            fp_ShowApplied()
        End If
    End Sub

    Private Sub gridP_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridP.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        TEData.ShowColumns(lo_Band, "PayID|Payment #", "PayDate|Date", "ClientID|" & gs_Client_CusLabels(0), "PayAmt|Amount",
            "PayMethod|Method", "PayRef|Reference", "PayMemo|Memo")
        TEData.KeyValueList(e.Layout, lo_Band, "ClientID", TEData.Table(cnGlobal, "SELECT ClientID FROM Client ORDER BY ClientID"), "ClientID")
        ' The list is built once per layout; each entry stores the code and displays the method
        ' name.
        If Not e.Layout.ValueLists.Exists("PayMethod") Then
            Dim lo_List As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("PayMethod")
            For Each ls_Method As String In TEData.PayMethodNames()
                lo_List.ValueListItems.Add(TEData.PayMethodCode(ls_Method)).DisplayText = ls_Method
            Next
        End If
        If lo_Band.Columns.Exists("PayMethod") Then lo_Band.Columns("PayMethod").ValueList = e.Layout.ValueLists("PayMethod")
        ' PayID is assigned only when the payment is saved.
        lo_Band.Columns("PayID").CellActivation = Activation.NoEdit
        lo_Band.Columns("PayAmt").Format = "0.00"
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
                fp_Delete()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbTimeFrame_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeFrame.SelectionChangeCommitted
        ' The selected item is copied into Text, which fp_ShowFrameDates and fp_Fill read.
        cmbTimeFrame.Text = cmbTimeFrame.SelectedItem & ""
        fp_ShowFrameDates()
        fp_Fill()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.CloseUp, dateTo.CloseUp
        ' A picked date marks the frame Custom, so the frame name no longer stands for the dates
        ' shown.
        cmbTimeFrame.Text = "Custom"
        fp_Fill()
    End Sub

    Private Sub frmPayment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_Fill()
    End Sub

End Class
