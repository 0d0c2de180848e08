' Builds a manual invoice from lines typed in the grid or added from picked unbilled time and
' expenses, and saves it with any payment taken at the same time. fdt_Lines is the grid's data
' source and the only table that the totals, the save and Recurring read; fp_Totals recomputes
' line totals, the invoice total and the balance after every grid change. Save checks the project,
' the number, the lines and that the number is unused. It then calls WriteInvoice, which inserts
' the detail rows, stamps each billed time entry or expense with the new TransactionID, and adds
' the TransactionTable row; after that the payment row is inserted and applied. After a successful
' save the screen starts a fresh invoice, and fa_Saved remembers the one just written for
' Recurring.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' The manual invoice: lines typed in gridManInv or taken from a project's unbilled time (frmMITD)
''' and expenses (frmMIED), and a payment received with it, whose details the payment dialog
''' (frmGenDialog, PaymentDetail) puts into fs_Pay_Memo, fs_PayCliNote, fs_payethod, fs_PayRef,
''' fd_paydate, mskPaidToday and lblBalDue. Save writes the invoice into TransactionTable and
''' ManInvDetail, marks the time and expenses it bills, and records the payment in Payment, applied
''' to the invoice.
''' </summary>
Partial Public Class frmManInv
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing store for DefInstance; DefInstance replaces it with a new form whenever it is
    ''' Nothing or disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmManInv
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmManInv
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmManInv()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmManInv)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' The payment details below start empty, are reset by fp_NewInvoice, and are read only when a
    ''' payment amount above zero is saved.
    ''' </summary>
    Friend fs_Pay_Memo As String = ""
    Friend fs_PayCliNote As String = ""
    Friend fs_payethod As String = ""
    Friend fs_PayRef As String = ""
    ''' <summary>
    ''' Date.MinValue means no payment date was chosen, and fp_Save then stores Date.UtcNow as the
    ''' PayDate.
    ''' </summary>
    Friend fd_paydate As Date

    ''' <summary>
    ''' Project list bound to cmbProject; it validates the chosen project and supplies its ClientID
    ''' through fp_ClientID.
    ''' </summary>
    Private fdt_Proj As DataTable
    Private fdt_Lines As DataTable
    ''' <summary>
    ''' Time of the last project fill, compared in Activated with g_dtProject and g_dtClient to
    ''' decide whether to reload.
    ''' </summary>
    Private fd_ListsLoaded As Date
    ''' <summary>The invoice saved last (its TransactionID, number, project and total), which Recurring schedules.</summary>
    Private fa_Saved() As Object

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblProj.Text = gs_Project_CusLabels(0) & ":"
        fp_FillProjects()
        fp_NewInvoice()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_FillProjects()
        ' The current selection is kept across the reload and restored only if that ProjectID is
        ' still in the new list, otherwise the combo is cleared.
        Dim lo_Value As Object = cmbProject.Value
        fdt_Proj = TEData.ProjectList(cnGlobal)
        TEData.BindCombo(cmbProject, fdt_Proj, "ProjectID")
        cmbProject.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Value), lo_Value, Nothing)
        fd_ListsLoaded = Now
    End Sub

    ''' <summary>Also run by the main window's background refresh: picks up new projects.</summary>
    Public Sub frmManInv_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Any failure is ignored; if it happens before fd_ListsLoaded is updated, the next
            ' activation tries the reload again.
            If fd_ListsLoaded < g_dtProject OrElse fd_ListsLoaded < g_dtClient Then fp_FillProjects()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The lines of an invoice; SourceID is the time entry or expense a line bills.</summary>
    Friend Shared Function NewLines() As DataTable
        ' The columns with defaults make a new grid row start at zero amounts and as a time
        ' (non-expense) line. SourceID stays DBNull for typed lines, so saving them marks no time
        ' entry or expense.
        Dim ldt_Lines As New DataTable("ManInvDetail")
        ldt_Lines.Columns.Add("ManInvItemID", GetType(String))
        ldt_Lines.Columns.Add("ManInvDetailDesc", GetType(String))
        ldt_Lines.Columns.Add("ManInvDetailAmt", GetType(Decimal)).DefaultValue = 0D
        ldt_Lines.Columns.Add("ManInvDetailTaxAmt", GetType(Decimal)).DefaultValue = 0D
        ldt_Lines.Columns.Add("ManInvDetailTot", GetType(Decimal)).DefaultValue = 0D
        ldt_Lines.Columns.Add("ExpFlag", GetType(Integer)).DefaultValue = 0
        ldt_Lines.Columns.Add("SourceID", GetType(Object))
        Return ldt_Lines
    End Function

    Private Sub fp_NewInvoice()
        ' A new table replaces the old one, so the previous invoice's lines go with it rather than
        ' being deleted row by row.
        fdt_Lines = NewLines()
        gridManInv.DataSource = fdt_Lines
        txtInvNum.Text = TEData.NextNumber(cnGlobal, "TransactionTable", "TransactionInvNum")
        dateInv.Value = Date.Today
        fs_Pay_Memo = "" : fs_PayCliNote = "" : fs_payethod = "" : fs_PayRef = ""
        ' Resetting the date to MinValue lets the next save fall back to the current UTC time.
        fd_paydate = Date.MinValue
        mskPaidToday.Text = ""
        fp_Totals()
    End Sub

    Private Function fp_Paid() As Decimal
        Dim ld_Paid As Decimal
        ' Currency style accepts a currency symbol and group separators of the current culture, so
        ' in en-US "$1,234.50" gives 1234.50; text that does not parse counts as no payment.
        If Decimal.TryParse(mskPaidToday.Text, NumberStyles.Currency, CultureInfo.CurrentCulture, ld_Paid) Then Return ld_Paid
        Return 0D
    End Function

    ''' <summary>Line totals, the invoice total and the balance due after the payment.</summary>
    Private Sub fp_Totals()
        Dim ld_Total As Decimal = 0D
        For Each lo_Row As DataRow In fdt_Lines.Rows
            ' Deleted rows are skipped because reading their field values throws.
            If lo_Row.RowState = DataRowState.Deleted Then Continue For
            ' A cleared cell becomes DBNull, so it is reset to zero before the sum; WriteInvoice
            ' later relies on these columns holding numbers.
            If IsDBNull(lo_Row("ManInvDetailAmt")) Then lo_Row("ManInvDetailAmt") = 0D
            If IsDBNull(lo_Row("ManInvDetailTaxAmt")) Then lo_Row("ManInvDetailTaxAmt") = 0D
            If IsDBNull(lo_Row("ExpFlag")) Then lo_Row("ExpFlag") = 0
            Dim ld_Line As Decimal = CDec(lo_Row("ManInvDetailAmt")) + CDec(lo_Row("ManInvDetailTaxAmt"))
            ' The total is written only when it differs, so an Amount of 100 and Tax of 8.25 yield
            ' 108.25, and an unchanged row is left untouched.
            If IsDBNull(lo_Row("ManInvDetailTot")) OrElse CDec(lo_Row("ManInvDetailTot")) <> ld_Line Then lo_Row("ManInvDetailTot") = ld_Line
            ld_Total += ld_Line
        Next
        ' The total is rounded to two places as text; fp_Payment, fp_Save and fa_Saved read it
        ' back with CDec, so they see the rounded value. With a total of 108.25 and 50 paid, the
        ' balance shows 58.25.
        lblTotal.Text = ld_Total.ToString("0.00")
        lblBalDue.Text = (ld_Total - fp_Paid()).ToString("0.00")
    End Sub

    Private Function fp_ClientID() As String
        For Each lo_Row As DataRow In fdt_Proj.Rows
            ' Appending "" turns Nothing and DBNull into an empty string, so the comparison never
            ' throws; no matching project gives "".
            If lo_Row("ProjectID") & "" = cmbProject.Value & "" Then Return lo_Row("ClientID") & ""
        Next
        Return ""
    End Function

    ''' <summary>Adds lines for the unbilled time (pExpense False) or expenses picked for the project.</summary>
    Private Sub fp_AddDetails(ByVal pExpense As Boolean)
        If Not TEData.InList(fdt_Proj, "ProjectID", cmbProject.Value) Then
            MessageBox.Show("Please select " & gs_Project_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' A Nothing result from either picker means nothing was chosen, and the invoice is left
        ' unchanged.
        Dim lo_Picked As DataTable = If(pExpense, frmMIED.DefInstance.fp_Pick(Me, cmbProject.Value & ""), frmMITD.DefInstance.fp_Pick(Me, cmbProject.Value & ""))
        If lo_Picked Is Nothing Then Exit Sub
        AddLines(fdt_Lines, lo_Picked, pExpense)
        fp_Totals()
    End Sub

    ''' <summary>Adds a line for each time entry (pExpense False) or expense of pPicked, at its charge.</summary>
    Friend Shared Sub AddLines(ByVal pLines As DataTable, ByVal pPicked As DataTable, ByVal pExpense As Boolean)
        For Each lo_Src As DataRow In pPicked.Rows
            Dim lo_Row As DataRow = pLines.NewRow
            If pExpense Then
                ' Expense lines get ExpFlag -1, and WriteInvoice treats any nonzero flag as an
                ' expense; time lines keep the default 0.
                lo_Row("ManInvItemID") = lo_Src("ExpID") & ""
                lo_Row("ManInvDetailDesc") = Format(lo_Src("ELDate"), "d") & " " & lo_Src("ELDescription")
                ' A charge that is not numeric is added as a zero amount rather than failing the
                ' whole pick.
                lo_Row("ManInvDetailAmt") = If(IsNumeric(lo_Src("ELChgAmt")), CDec(lo_Src("ELChgAmt")), 0D)
                lo_Row("ExpFlag") = -1
                lo_Row("SourceID") = lo_Src("ELID")
            Else
                lo_Row("ManInvItemID") = lo_Src("ActivityID") & ""
                lo_Row("ManInvDetailDesc") = Format(lo_Src("TEDate"), "d") & " " & lo_Src("EmployeeID") & " " & lo_Src("TEDescription")
                lo_Row("ManInvDetailAmt") = frmMITD.Charge(lo_Src)
                lo_Row("SourceID") = lo_Src("TEID")
            End If
            ' Tax starts at the column default of zero, so the line total equals the amount until
            ' the user enters tax.
            lo_Row("ManInvDetailTot") = CDec(lo_Row("ManInvDetailAmt"))
            pLines.Rows.Add(lo_Row)
        Next
    End Sub

    Private Sub fp_Payment()
        fp_Totals()
        ' A total of zero or less leaves no amount to collect, so the dialog is not opened.
        If CDec(lblTotal.Text) <= 0D Then
            MessageBox.Show("The invoice has no amount to pay.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Using lo_Dialog As New frmGenDialog(frmGenDialog.DlgType.PaymentDetail, "")
            ' The dialog edits a currency amount: the payment taken so far, else the invoice total.
            lo_Dialog.txtPayAmt.Text = FormatCurrency(If(fp_Paid() > 0D, fp_Paid(), CDec(lblTotal.Text)), BQGlobal.DecimalPlaces)
            lo_Dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Function fp_Save() As Boolean
        ' Commits a cell still being edited into fdt_Lines, so the totals and the saved lines
        ' include it.
        gridManInv.UpdateData()
        fp_Totals()
        Dim ls_Msg As String = ""
        ' Only the first failing check is reported, and the database lookup for a duplicate number
        ' runs only after the cheaper checks pass.
        If Not TEData.InList(fdt_Proj, "ProjectID", cmbProject.Value) Then
            ls_Msg = "Please select " & gs_Project_CusLabels(0) & " first."
        ElseIf txtInvNum.Text.Trim = "" Then
            ls_Msg = "Please enter the invoice number."
        ElseIf fdt_Lines.Select("", "", DataViewRowState.CurrentRows).Length = 0 Then
            ls_Msg = "The invoice has no lines."
        ElseIf CInt(TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM TransactionTable WHERE TransactionInvNum = ?", txtInvNum.Text.Trim)) > 0 Then
            ls_Msg = "The invoice number already exists."
        End If
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' On any failure the error is reported and the screen is kept as it was, so no new invoice
        ' is started.
        Try
            Dim ls_ClientID As String = fp_ClientID()
            Dim ld_Now As Date = Now
            ' Only current rows are passed, already normalised by fp_Totals above, and the invoice
            ' is flagged as manual and not as a fixed fee.
            Dim lg_Trans As Guid = WriteInvoice(cmbProject.Value & "", ls_ClientID, txtInvNum.Text.Trim, dateInv.Value.Date, fdt_Lines.Select("", "", DataViewRowState.CurrentRows), True, False)
            If fp_Paid() > 0D Then
                ' The payment taken with the invoice is applied to it, as Receive Payments applies one.
                Dim ls_PayID As String = TEData.NextNumber(cnGlobal, "Payment", "PayID")
                ' Without a chosen date the payment is dated in UTC, while the invoice uses the
                ' local date from dateInv.
                Dim ld_PayDate As Date = If(fd_paydate = Date.MinValue, Date.UtcNow, fd_paydate)
                TEData.InsertRow(cnGlobal, "Payment", New Dictionary(Of String, Object) From {
                    {"PayID", ls_PayID}, {"ClientID", ls_ClientID}, {"ProjectID", cmbProject.Value & ""},
                    {"PayDate", ld_PayDate}, {"PayAmt", fp_Paid()},
                    {"PayMethod", TEData.PayMethodCode(fs_payethod)}, {"PayRef", fs_PayRef}, {"PayMemo", fs_Pay_Memo},
                    {"PayCliNote", fs_PayCliNote}, {"IsLegacy", 0}, {"LastUpdated", ld_Now}})
                TEData.ApplyPayment(cnGlobal, ls_PayID, txtInvNum.Text.Trim, fp_Paid(), ld_PayDate)
            End If
            ' fp_Recurring reads these by position (0 TransactionID, 1 number, 2 project, 3
            ' total), so the order must stay the same.
            fa_Saved = New Object() {lg_Trans, txtInvNum.Text.Trim, cmbProject.Value & "", CDec(lblTotal.Text)}
            ' The event log entry joins the user, the screen, the action and the invoice number
            ' with a separator built from Chr(246).
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Manual Invoice~" & Chr(246) & "~New~" & Chr(246) & "~" & txtInvNum.Text.Trim)
            MessageBox.Show("Invoice " & txtInvNum.Text.Trim & " saved.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
        ' Runs only after a successful save; the screen is cleared but fa_Saved keeps the invoice
        ' just written.
        fp_NewInvoice()
        Return True
    End Function

    ''' <summary>
    ''' Writes an invoice of a project: its lines into ManInvDetail, the time entries and expenses
    ''' they bill marked with it, and the invoice into TransactionTable (TransactionManInv for a
    ''' manual invoice, FixedFee for a fixed fee). Returns its TransactionID.
    ''' </summary>
    Friend Shared Function WriteInvoice(ByVal pProjectID As String, ByVal pClientID As String, ByVal pInvNum As String, ByVal pDate As Date, ByVal pLines() As DataRow, ByVal pManual As Boolean, ByVal pFixedFee As Boolean) As Guid
        ' One new Guid keys the detail rows, the marks on the billed time and expenses, and the
        ' header row.
        Dim lg_Trans As Guid = Guid.NewGuid
        Dim ld_Service, ld_Expense, ld_ServiceTax, ld_ExpenseTax As Decimal
        ' Line numbers start at 1 and follow the order of pLines.
        Dim li_Line As Integer = 0
        For Each lo_Row As DataRow In pLines
            li_Line += 1
            ' Every line must hold numbers in ExpFlag and both amount columns, because CInt and
            ' CDec throw on DBNull. Lines of 100 service with 5 tax and 40 expense with no tax
            ' give ServiceAmt 100, ServiceTaxAmt 5, ExpAmt 40 and a bill amount of 145.
            Dim lb_Exp As Boolean = CInt(lo_Row("ExpFlag")) <> 0
            If lb_Exp Then ld_Expense += CDec(lo_Row("ManInvDetailAmt")) : ld_ExpenseTax += CDec(lo_Row("ManInvDetailTaxAmt"))
            If Not lb_Exp Then ld_Service += CDec(lo_Row("ManInvDetailAmt")) : ld_ServiceTax += CDec(lo_Row("ManInvDetailTaxAmt"))
            TEData.InsertRow(cnGlobal, "ManInvDetail", New Dictionary(Of String, Object) From {
                {"TransactionID", lg_Trans}, {"ManInvLineNum", li_Line}, {"ManInvItemID", lo_Row("ManInvItemID") & ""},
                {"ManInvDetailDesc", lo_Row("ManInvDetailDesc") & ""}, {"ManInvDetailAmt", lo_Row("ManInvDetailAmt")},
                {"ManInvDetailTaxAmt", lo_Row("ManInvDetailTaxAmt")}, {"ManInvDetailTot", lo_Row("ManInvDetailTot")}, {"ExpFlag", lo_Row("ExpFlag")}})
            ' Only lines that came from a pick carry a SourceID; each one stamps its time entry or
            ' expense with this invoice's TransactionID.
            If Not IsDBNull(lo_Row("SourceID")) Then
                If lb_Exp Then
                    TEData.Exec(cnGlobal, "UPDATE ExpenseLog SET TransactionID = ? WHERE ELID = ?", lg_Trans, lo_Row("SourceID"))
                Else
                    TEData.Exec(cnGlobal, "UPDATE TimeEntry SET TransactionID = ? WHERE TEID = ?", lg_Trans, lo_Row("SourceID"))
                End If
            End If
        Next
        Dim ld_Now As Date = Now
        ' The header is inserted after all lines, and its amounts are the sums of the lines that
        ' were written.
        TEData.InsertRow(cnGlobal, "TransactionTable", New Dictionary(Of String, Object) From {
            {"TransactionID", lg_Trans}, {"ProjectID", pProjectID}, {"ClientID", pClientID},
            {"TransactionInvNum", pInvNum}, {"InvoiceDate", pDate}, {"TransactionDate", pDate},
            {"TransactionManInv", If(pManual, -1, 0)}, {"TransactionInvBillAmt", ld_Service + ld_Expense + ld_ServiceTax + ld_ExpenseTax}, {"ServiceAmt", ld_Service}, {"ExpAmt", ld_Expense},
            {"ServiceTaxAmt", ld_ServiceTax}, {"ExpTaxAmt", ld_ExpenseTax}, {"FixedFee", If(pFixedFee, -1, 0)}, {"IsDraft", 0}, {"SubmittedBy", gs_UserID}, {"LastUpdated", ld_Now}})
        Return lg_Trans
    End Function

    Private Sub gridManInv_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridManInv.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "ManInvItemID|Item", "ManInvDetailDesc|Description", "ManInvDetailAmt|Amount", "ManInvDetailTaxAmt|Tax", "ManInvDetailTot|Total")
        ' The total cell is read-only because fp_Totals overwrites it from the amount and tax.
        e.Layout.Bands(0).Columns("ManInvDetailTot").CellActivation = Activation.NoEdit
        ' A template row at the bottom lets the user type new lines directly into fdt_Lines.
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub gridManInv_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles gridManInv.AfterCellUpdate
        fp_Totals()
    End Sub

    ''' <summary>
    ''' One handler covers both deleted rows and committed row edits, so the totals follow either
    ''' change.
    ''' </summary>
    Private Sub gridManInv_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridManInv.AfterRowsDeleted, gridManInv.AfterRowUpdate
        fp_Totals()
    End Sub

    Private Sub PopUpMI_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles PopUpMI.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fp_NewInvoice()
            Case "kSave"
                fp_Save()
            Case "kAddTime"
                fp_AddDetails(False)
            Case "kAddExpense"
                fp_AddDetails(True)
            Case "kPayment"
                fp_Payment()
            Case "kRecurring"
                fp_Recurring()
            Case "Export"
                TEData.ExportGrid(gridManInv)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Opens the recurring schedule of the invoice: the one on the screen, saved first, or when the
    ''' screen holds no lines the invoice saved last.
    ''' </summary>
    Private Sub fp_Recurring()
        gridManInv.UpdateData()
        ' When the screen has lines they must save first, and a failed save stops here; an empty
        ' screen falls through to the invoice saved last.
        If fdt_Lines.Select("", "", DataViewRowState.CurrentRows).Length > 0 AndAlso Not fp_Save() Then Exit Sub
        ' Nothing has been saved from this form instance yet, so there is no schedule to open.
        If fa_Saved Is Nothing Then
            MessageBox.Show("Please enter the invoice first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim lf As New frmRecurringSchedule(False, 1, CType(fa_Saved(0), Guid), CStr(fa_Saved(2)), CDec(fa_Saved(3)), "Invoice " & CStr(fa_Saved(1)))
        frmMain.DefInstance.fp_AssignParent(lf)
        lf.Show()
    End Sub

    ''' <summary>Starts a new invoice on the project (a project's recurring schedule opens it so).</summary>
    Friend Sub fp_ForProject(ByVal psProjectID As String)
        fp_FillProjects()
        cmbProject.Value = psProjectID
        ' The close-up handler is called directly to refresh the client label; it does not use its
        ' sender or event arguments.
        cmbProject_AfterCloseUp(Nothing, Nothing)
    End Sub

    Private Sub cmbProject_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.AfterCloseUp
        Dim ls_Client As String = fp_ClientID()
        ' When no client is found the label is cleared instead of showing the caption alone.
        lblClient.Text = If(ls_Client = "", "", gs_Client_CusLabels(0) & ": " & ls_Client)
    End Sub

End Class
