Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Billing review and the invoice wizard: for each project (of all clients and projects or one of
''' each), what its next invoice bills by its billing method (unbilled approved hours, services,
''' expenses, total); Create Invoices makes the invoices of the projects ticked.
''' </summary>
Partial Public Class frmBillRev
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmBillRev
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmBillRev
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBillRev()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBillRev)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fdt_Proj As DataTable
    Private fd_ListsLoaded As Date
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblClient.Text = gs_Client_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Fills the client and project lists ("ALL", "CLIENT" or "PROJECT") when they are new or their
    ''' records changed, pb_Reset clearing the choices, and refreshes the review when its entries changed.
    ''' Also run by the main window's background refresh.
    ''' </summary>
    Friend Sub subFillCombos(ByVal pb_Reset As Boolean, ByVal ps_Which As String)
        Try
            Dim lb_Lists As Boolean = fdt_Proj Is Nothing OrElse fd_ListsLoaded < g_dtProject OrElse fd_ListsLoaded < g_dtClient
            If lb_Lists AndAlso (ps_Which = "ALL" OrElse ps_Which = "CLIENT") Then
                Dim lo_Value As Object = If(pb_Reset, Nothing, cmbClient.Value)
                Dim ldt_Client As DataTable = TEData.Table(cnGlobal, "SELECT ClientID, ClientLName, ClientFName, ClientCompany FROM Client ORDER BY ClientID")
                TEData.BindCombo(cmbClient, ldt_Client, "ClientID")
                cmbClient.Value = If(TEData.InList(ldt_Client, "ClientID", lo_Value), lo_Value, Nothing)
            End If
            If lb_Lists AndAlso (ps_Which = "ALL" OrElse ps_Which = "PROJECT") Then
                Dim lo_Value As Object = If(pb_Reset, Nothing, cmbProject.Value)
                fdt_Proj = TEData.ProjectList(cnGlobal)
                TEData.BindCombo(cmbProject, fdt_Proj, "ProjectID")
                cmbProject.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Value), lo_Value, Nothing)
            End If
            If lb_Lists Then fd_ListsLoaded = Now
            If pb_Reset OrElse fp_Signature() <> fs_Loaded Then fp_Fill()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_Signature() As String
        Return TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM TimeEntry WHERE TransactionID IS NULL AND TEBill <> 0 AND ApprovalStatus = 2") & "|" &
            TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM ExpenseLog WHERE TransactionID IS NULL AND ELBillable <> 0 AND ApprovalStatus = 2") & "|" &
            TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM BillingSchedule WHERE BSBilled = 0 OR BSBilled IS NULL") & "|" & cmbClient.Value & "|" & cmbProject.Value
    End Function

    ''' <summary>The billing methods of a project (Project.ProjectConType) that InvoiceLines knows.</summary>
    Friend Shared ReadOnly BillingMethods As String() = {"Hourly", "Hourly Not To Exceed", "Fixed", "Percentage", "Recurring", "Recurring With Cap", "Recurring + Expense", "Cost + Fixed Fee", "Cost + Percentage"}

    ''' <summary>
    ''' The lines of the invoice of a project on pDate by its billing method (Project.ProjectConType),
    ''' from its billable, approved, unbilled time (at the entries' rates) and expenses (at their
    ''' charge), and the lines of its billing schedule due by pDate (their keys go into pSchedule).
    ''' The contract amount is Project.ProjectConAmt. Hourly (or none): the time and expenses.
    ''' Hourly Not To Exceed: the time, cut so that the services billed on the project stay within the
    ''' contract amount. Fixed (a fixed fee): the schedule lines, or without a schedule what is left of
    ''' the contract amount; the time is listed at no charge. Percentage: the contract amount times the
    ''' share of the budgeted hours worked, less the services billed before; the time at no charge.
    ''' Recurring: the contract amount each invoice, the time at no charge and no expenses; Recurring
    ''' With Cap: the time, cut at the contract amount, no expenses; Recurring + Expense: the contract
    ''' amount and the expenses. Cost + Fixed Fee: the time, the expenses at cost (no markup) and the
    ''' schedule lines (the fee); Cost + Percentage: the time and the expenses with their markup.
    ''' </summary>
    Friend Shared Function InvoiceLines(ByVal pProjectID As String, ByVal pDate As Date, ByRef pFixedFee As Boolean, ByVal pSchedule As List(Of Object)) As DataTable
        Dim lo_Proj As DataRow = TEData.Table(cnGlobal, "SELECT ProjectConType, ProjectConAmt, BudgetID FROM Project WHERE ProjectID = ?", pProjectID).Rows(0)
        Dim ls_Method As String = (lo_Proj("ProjectConType") & "").Trim.ToUpper
        Dim ld_Contract As Decimal = If(IsNumeric(lo_Proj("ProjectConAmt")), CDec(lo_Proj("ProjectConAmt")), 0D)
        Dim lo_Billed As Object = TEData.Scalar(cnGlobal, "SELECT SUM(ServiceAmt) FROM TransactionTable WHERE ProjectID = ? AND PayID IS NULL", pProjectID)
        Dim ld_Billed As Decimal = If(IsNumeric(lo_Billed), CDec(lo_Billed), 0D)
        pFixedFee = ls_Method = "FIXED"
        Dim ldt_Lines As DataTable = frmManInv.NewLines()
        Dim ldt_Sched As DataTable = TEData.Table(cnGlobal, "SELECT BSID, BSDate, BSDescription, BSAmount FROM BillingSchedule WHERE ProjectID = ? AND (BSBilled = 0 OR BSBilled IS NULL) AND BSDate < ? ORDER BY BSDate", pProjectID, pDate.Date.AddDays(1))
        For Each lo_BS As DataRow In ldt_Sched.Rows
            Dim ld_Amt As Decimal = If(IsNumeric(lo_BS("BSAmount")), CDec(lo_BS("BSAmount")), 0D)
            ldt_Lines.Rows.Add("Schedule", Format(lo_BS("BSDate"), "d") & " " & lo_BS("BSDescription"), ld_Amt, 0D, ld_Amt, 0, DBNull.Value)
            pSchedule.Add(lo_BS("BSID"))
        Next
        frmManInv.AddLines(ldt_Lines, TEData.Table(cnGlobal, "SELECT TEID, TEDate, EmployeeID, ActivityID, TEHours, TEBillRate, WUD, TEDescription FROM TimeEntry " &
            "WHERE ProjectID = ? AND TransactionID IS NULL AND TEBill <> 0 AND ApprovalStatus = 2 ORDER BY TEDate", pProjectID), False)
        Dim ld_Time As Decimal = 0D
        For Each lo_Line As DataRow In ldt_Lines.Select("SourceID IS NOT NULL")
            ld_Time += CDec(lo_Line("ManInvDetailAmt"))
            ' Under a fee the time is listed but not charged.
            If ls_Method = "FIXED" OrElse ls_Method = "PERCENTAGE" OrElse ls_Method = "RECURRING" OrElse ls_Method = "RECURRING + EXPENSE" Then
                lo_Line("ManInvDetailAmt") = 0D : lo_Line("ManInvDetailTot") = 0D
            End If
        Next
        Dim ld_Fee As Decimal = 0D, ld_Cap As Decimal = -1D
        Select Case ls_Method
            Case "HOURLY NOT TO EXCEED" : ld_Cap = Math.Max(0D, ld_Contract - ld_Billed)
            Case "RECURRING WITH CAP" : ld_Cap = ld_Contract
            Case "FIXED" : If CInt(TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM BillingSchedule WHERE ProjectID = ?", pProjectID)) = 0 Then ld_Fee = ld_Contract - ld_Billed
            Case "RECURRING", "RECURRING + EXPENSE" : ld_Fee = ld_Contract
            Case "PERCENTAGE"
                Dim lo_Budget As Object = TEData.Scalar(cnGlobal, "SELECT SUM(BAHours) FROM BudgetActivity WHERE BudgetID = ?", lo_Proj("BudgetID") & "")
                Dim lo_Worked As Object = TEData.Scalar(cnGlobal, "SELECT SUM(TEHours) FROM TimeEntry WHERE ProjectID = ? AND TEBill <> 0", pProjectID)
                If IsNumeric(lo_Budget) AndAlso CDec(lo_Budget) > 0D AndAlso IsNumeric(lo_Worked) Then ld_Fee = Math.Round(ld_Contract * Math.Min(1D, CDec(lo_Worked) / CDec(lo_Budget)), 2) - ld_Billed
        End Select
        If ld_Cap >= 0D AndAlso ld_Time > ld_Cap Then ldt_Lines.Rows.Add("Adjustment", "Not to exceed " & Format(ld_Contract, "0.00"), ld_Cap - ld_Time, 0D, ld_Cap - ld_Time, 0, DBNull.Value)
        If ld_Fee > 0D Then ldt_Lines.Rows.Add("Fee", If(pFixedFee, "Fixed fee", lo_Proj("ProjectConType") & " fee"), ld_Fee, 0D, ld_Fee, 0, DBNull.Value)
        If ls_Method = "RECURRING" OrElse ls_Method = "RECURRING WITH CAP" Then Return ldt_Lines
        Dim ldt_Exp As DataTable = TEData.Table(cnGlobal, "SELECT ELID, ELDate, EmployeeID, ExpID, ElUnits, ELCost, ELChgAmt, ELDescription FROM ExpenseLog " &
            "WHERE ProjectID = ? AND TransactionID IS NULL AND ELBillable <> 0 AND ApprovalStatus = 2 ORDER BY ELDate", pProjectID)
        If ls_Method = "COST + FIXED FEE" Then
            For Each lo_Exp As DataRow In ldt_Exp.Rows
                lo_Exp("ELChgAmt") = TEData.ExpenseCharge(lo_Exp("ElUnits"), lo_Exp("ELCost"), 0)
            Next
        End If
        frmManInv.AddLines(ldt_Lines, ldt_Exp, True)
        Return ldt_Lines
    End Function

    Private Sub fp_Fill()
        Try
            Dim ldt_Rev As New DataTable("Review")
            For Each ls_Col As String In New String() {"ProjectID", "ProjectName", "ClientID", "ProjectConType"}
                ldt_Rev.Columns.Add(ls_Col, GetType(String))
            Next
            For Each ls_Col As String In New String() {"Hours", "TimeAmt", "ExpAmt", "Total"}
                ldt_Rev.Columns.Add(ls_Col, GetType(Decimal)).DefaultValue = 0D
            Next
            ldt_Rev.Columns.Add("Bill", GetType(Boolean)).DefaultValue = False
            For Each lo_Proj As DataRow In TEData.Table(cnGlobal, "SELECT ProjectID, ProjectName, ClientID, ProjectConType FROM Project ORDER BY ProjectID").Rows
                If cmbProject.Value & "" <> "" AndAlso lo_Proj("ProjectID") & "" <> cmbProject.Value & "" Then Continue For
                If cmbClient.Value & "" <> "" AndAlso lo_Proj("ClientID") & "" <> cmbClient.Value & "" Then Continue For
                Dim lo_Row As DataRow = ldt_Rev.NewRow
                For Each ls_Col As String In New String() {"ProjectID", "ProjectName", "ClientID", "ProjectConType"}
                    lo_Row(ls_Col) = lo_Proj(ls_Col) & ""
                Next
                Dim lo_Hours As Object = TEData.Scalar(cnGlobal, "SELECT SUM(TEHours) FROM TimeEntry WHERE ProjectID = ? AND TransactionID IS NULL AND TEBill <> 0 AND ApprovalStatus = 2", lo_Row("ProjectID"))
                lo_Row("Hours") = If(IsNumeric(lo_Hours), CDec(lo_Hours), 0D)
                For Each lo_Line As DataRow In InvoiceLines(lo_Row("ProjectID"), Date.Today, False, New List(Of Object)).Rows
                    Dim ls_Col As String = If(CInt(lo_Line("ExpFlag")) <> 0, "ExpAmt", "TimeAmt")
                    lo_Row(ls_Col) = CDec(lo_Row(ls_Col)) + CDec(lo_Line("ManInvDetailTot"))
                Next
                lo_Row("Total") = CDec(lo_Row("TimeAmt")) + CDec(lo_Row("ExpAmt"))
                If CDec(lo_Row("Hours")) <> 0D OrElse CDec(lo_Row("Total")) <> 0D Then ldt_Rev.Rows.Add(lo_Row)
            Next
            gridBR.DataSource = ldt_Rev
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' The invoice wizard: an invoice for each project ticked, made by InvoiceLines and written as
    ''' Manual Invoice writes one, numbered next; its schedule lines are marked billed.
    ''' </summary>
    Private Sub fp_CreateInvoices()
        gridBR.UpdateData()
        Dim la_Made As New List(Of String)
        Try
            For Each lo_Row As DataRow In CType(gridBR.DataSource, DataTable).Select("Bill = True")
                Dim lb_Fixed As Boolean
                Dim lo_Sched As New List(Of Object)
                Dim ldt_Lines As DataTable = InvoiceLines(lo_Row("ProjectID"), Date.Today, lb_Fixed, lo_Sched)
                Dim lo_Total As Object = ldt_Lines.Compute("SUM(ManInvDetailTot)", "")
                If Not IsNumeric(lo_Total) OrElse CDec(lo_Total) <= 0D Then Continue For
                Dim ls_Num As String = TEData.NextNumber(cnGlobal, "TransactionTable", "TransactionInvNum")
                frmManInv.WriteInvoice(lo_Row("ProjectID"), lo_Row("ClientID"), ls_Num, Date.Today, ldt_Lines.Select(), False, lb_Fixed)
                For Each lo_BSID As Object In lo_Sched
                    TEData.Exec(cnGlobal, "UPDATE BillingSchedule SET BSBilled = -1 WHERE BSID = ?", lo_BSID)
                Next
                WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Invoice Wizard~" & Chr(246) & "~New~" & Chr(246) & "~" & ls_Num)
                la_Made.Add(ls_Num)
            Next
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
        MessageBox.Show(If(la_Made.Count = 0, "Please tick the " & gs_Project_CusLabels(0) & "s with an amount to invoice.", "Invoices created: " & String.Join(", ", la_Made) & "."),
            My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        fp_Fill()
    End Sub

    Private Sub gridBR_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridBR.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "Bill|Invoice", "ProjectID|" & gs_Project_CusLabels(0), "ProjectName|Name", "ClientID|" & gs_Client_CusLabels(0),
            "ProjectConType|Billing", "Hours|Unbilled Hours", "TimeAmt|Services", "ExpAmt|Expenses", "Total|Total")
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.Bands(0).Columns("Bill").CellActivation = Activation.AllowEdit
        e.Layout.Bands(0).Columns("Bill").Style = ColumnStyle.CheckBox
        For Each ls_Col As String In New String() {"TimeAmt", "ExpAmt", "Total"}
            e.Layout.Bands(0).Columns(ls_Col).Format = "0.00"
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kCreateInvoices"
                fp_CreateInvoices()
            Case "kRefresh"
                fd_ListsLoaded = Date.MinValue
                subFillCombos(False, "ALL")
                fp_Fill()
            Case "Send to Excel"
                TEData.ExportGrid(gridBR)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbClient_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClient.AfterCloseUp, cmbProject.AfterCloseUp
        fp_Fill()
    End Sub

    Private Sub frmBillRev_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subFillCombos(True, "ALL")
    End Sub

End Class
