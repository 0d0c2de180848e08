' Builds a LEDES export from the company database. ff_Export first resets two lookup caches;
' ff_ReadInvoices then queries the chosen invoice records and groups them by invoice number, and
' fp_AddTransaction turns each record into fee and expense lines plus invoice-level adjustments.
' Only after every record has been read does fp_CompleteInvoice set each invoice's billing period,
' line order, numbering and total, and only then does fp_Write1998B or fp_WriteXml format the
' result. The cached lookups ff_Row and ff_Setting rely on the dictionaries ff_Export creates, so
' the reading methods must run inside it. Every option is read from the wizard's controls at the
' moment of export.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Xml

''' <summary>
''' The export: reads the chosen invoices with their time and expense lines from the company
''' database and writes them as LEDES 1998B (pipe-delimited) or LEDES 2000 XML, as the pages set.
''' </summary>
Partial Public Class frmBilllQuickInvoicesToLedesExportMainWiz

    ''' <summary>One item of an invoice: a fee or expense line, or an invoice-level adjustment (IF, IE).</summary>
    Private Class LedesLine
        ''' <summary>
        ''' "F" is a fee and "E" an expense. "IF" and "IE" are invoice-level adjustments against
        ''' fees and expenses. The XML writer treats both "E" and "IE" as expenses.
        ''' </summary>
        Public Type As String = "F"
        ''' <summary>
        ''' Left empty only for invoice-level adjustments. That leaves the 1998B units field blank
        ''' and makes the XML charge_type "F".
        ''' </summary>
        Public Units As Double?
        ''' <summary>
        ''' Empty for adjustments. In that case the XML rate falls back to Total.
        ''' </summary>
        Public UnitCost As Decimal?
        ''' <summary>
        ''' Total minus the unadjusted base amount. For example, 2 hours at 100 with a WUD of 0.9
        ''' gives a Total of 180 and an Adjustment of -20.
        ''' </summary>
        Public Adjustment As Decimal
        Public Total As Decimal
        Public LineDate As Date
        ''' <summary>
        ''' Set only on summary lines whose Date setting is not "Today". fp_CompleteInvoice leaves
        ''' such lines out of the min/max period and then gives them the billing end date.
        ''' </summary>
        Public UseBillingEndDate As Boolean
        Public TaskCode As String = ""
        Public ExpenseCode As String = ""
        Public ActivityCode As String = ""
        Public TimekeeperID As String = ""
        Public TimekeeperName As String = ""
        Public Description As String = ""
        Public MatterID As String = ""
        Public MatterName As String = ""
        Public ClientMatterID As String = ""
        ''' <summary>
        ''' One-based position assigned in fp_CompleteInvoice after any sorting, with adjustments
        ''' numbered last.
        ''' </summary>
        Public Number As Integer
    End Class

    Private Class LedesInvoice
        Public Number As String
        Public InvoiceDate As Date
        Public ClientID As String
        Public ClientName As String
        Public Description As String
        Public BillingStart As Date
        Public BillingEnd As Date
        Public Total As Decimal
        ''' <summary>
        ''' Fee and expense lines. fp_CompleteInvoice appends the Adjustments to this list, so once
        ''' the invoice is complete it holds every line that is written.
        ''' </summary>
        Public Lines As New List(Of LedesLine)
        ''' <summary>
        ''' Kept separate until completion so the chronological sort cannot move adjustments among
        ''' the dated lines.
        ''' </summary>
        Public Adjustments As New List(Of LedesLine)
    End Class

    ''' <summary>
    ''' The 24 column names. Their order must match the array built per line in fp_Write1998B.
    ''' TIMEKEEPER_CLASSIFICATION is always written empty.
    ''' </summary>
    Private Const LEDES1998B_FIELDS As String = "INVOICE_DATE|INVOICE_NUMBER|CLIENT_ID|LAW_FIRM_MATTER_ID|INVOICE_TOTAL|" &
        "BILLING_START_DATE|BILLING_END_DATE|INVOICE_DESCRIPTION|LINE_ITEM_NUMBER|EXP/FEE/INV_ADJ_TYPE|" &
        "LINE_ITEM_NUMBER_OF_UNITS|LINE_ITEM_ADJUSTMENT_AMOUNT|LINE_ITEM_TOTAL|LINE_ITEM_DATE|LINE_ITEM_TASK_CODE|" &
        "LINE_ITEM_EXPENSE_CODE|LINE_ITEM_ACTIVITY_CODE|TIMEKEEPER_ID|LINE_ITEM_DESCRIPTION|LAW_FIRM_ID|" &
        "LINE_ITEM_UNIT_COST|TIMEKEEPER_NAME|TIMEKEEPER_CLASSIFICATION|CLIENT_MATTER_ID"

    ' Rows and settings read once per export.
    Private mo_Rows As Dictionary(Of String, DataRow)
    ''' <summary>
    ''' Keyed by the full setting name, for example SET_EXPMAP plus a client ID, ignoring letter
    ''' case. Each name is read through ff_ReadSetting at most once per export.
    ''' </summary>
    Private mo_Settings As Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>The rows of TransactionTable that are invoices (drafts left out).</summary>
    Private Function ff_InvoiceCondition() As String
        ' A record counts as an invoice when it has a number other than '0' and is not a draft. A
        ' null IsDraft counts as final.
        Return "TransactionInvNum IS NOT NULL AND TransactionInvNum <> '0' AND (IsDraft = 0 OR IsDraft IS NULL)"
    End Function

    ''' <summary>Writes the chosen invoices to the file; returns how many, with the number of line items in pi_Lines. No invoice, no file.</summary>
    Private Function ff_Export(ByVal ps_File As String, ByVal pFormat As ExportFormat, ByRef pi_Lines As Integer) As Integer
        ' Recreated on every export, so records changed since the last run are read again. This
        ' must come before ff_ReadInvoices, because ff_Row and ff_Setting index into these
        ' dictionaries.
        mo_Rows = New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
        mo_Settings = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        Dim lo_Invoices As List(Of LedesInvoice) = ff_ReadInvoices()
        ' Set before the early return, so the caller receives 0 lines when no invoice matches.
        pi_Lines = 0
        ' With no invoice, neither writer runs and any existing file at ps_File is left untouched.
        If lo_Invoices.Count = 0 Then Return 0
        For Each lInv As LedesInvoice In lo_Invoices
            ' Counted after completion, so adjustment lines are included in the count.
            pi_Lines += lInv.Lines.Count
        Next
        ' Any format other than XMLFormat produces 1998B.
        If pFormat = ExportFormat.XMLFormat Then fp_WriteXml(ps_File, lo_Invoices) Else fp_Write1998B(ps_File, lo_Invoices)
        Return lo_Invoices.Count
    End Function

#Region "Reading the invoices"
    Private Function ff_ReadInvoices() As List(Of LedesInvoice)
        Dim ls_SQL As String = "SELECT * FROM TransactionTable WHERE " & ff_InvoiceCondition()
        Dim lo_Values As New List(Of Object)
        If chkInvNo.Checked Then
            Dim lo_Numbers As List(Of String) = ff_InvoiceNumbers()
            ' One "?" per invoice number, filled from lo_Values in order. The placeholder order
            ' must stay aligned with the order in which values are added.
            ls_SQL &= " AND TransactionInvNum IN (" & String.Join(", ", Enumerable.Repeat("?", lo_Numbers.Count).ToArray) & ")"
            lo_Values.AddRange(lo_Numbers.ToArray)
        Else
            ls_SQL &= " AND InvoiceDate >= ? AND InvoiceDate < ?"
            lo_Values.Add(ddtStartDate.DateTime.Date)
            ' The day after the end date is used as an exclusive bound. For example, an end date
            ' of the 31st becomes "< the 1st of the next month", so the whole of the 31st is
            ' included.
            lo_Values.Add(ddtEndDate.DateTime.Date.AddDays(1))
        End If
        If chkJtInvOnly.Checked Then ls_SQL &= " AND TransactionJointInv <> 0"
        ' Ordering by date and number fixes both the invoice order in the file and which record of
        ' an invoice is read first.
        ls_SQL &= " ORDER BY InvoiceDate, TransactionInvNum"

        Dim lo_List As New List(Of LedesInvoice)
        ' One invoice can span several records, one per project, matched by number ignoring letter
        ' case. Its date, client and description come from the first record only.
        Dim lo_ByNumber As New Dictionary(Of String, LedesInvoice)(StringComparer.OrdinalIgnoreCase)
        For Each lRow As DataRow In ff_Table(ls_SQL, lo_Values.ToArray).Rows
            Dim ls_Number As String = ff_Field(lRow, "TransactionInvNum")
            Dim lInv As LedesInvoice = Nothing
            If Not lo_ByNumber.TryGetValue(ls_Number, lInv) Then
                lInv = New LedesInvoice With {.Number = ls_Number, .ClientID = ff_Field(lRow, "ClientID")}
                ' Falls back from InvoiceDate to TransactionDate and then to today, keeping only
                ' the date part.
                lInv.InvoiceDate = CDate(If(IsDBNull(lRow("InvoiceDate")), If(IsDBNull(lRow("TransactionDate")), Today, lRow("TransactionDate")), lRow("InvoiceDate"))).Date
                lInv.ClientName = ff_Field(ff_Row("Client", "ClientID", lInv.ClientID), "ClientCompany")
                lInv.Description = If(chkMapInvoiceCustom1.Checked, ff_Field(lRow, "Custom1"),
                                      ff_Field(ff_Row("Project", "ProjectID", ff_Field(lRow, "ProjectID")), "ProjectName"))
                lo_ByNumber(ls_Number) = lInv
                lo_List.Add(lInv)
            End If
            ' Runs for every record, including the one that created the invoice, so each project's
            ' lines are added.
            fp_AddTransaction(lInv, lRow)
        Next
        For Each lInv As LedesInvoice In lo_List
            ' Done only after all records are read, so sorting, numbering and the total cover
            ' every project of the invoice.
            fp_CompleteInvoice(lInv)
        Next
        Return lo_List
    End Function

    ''' <summary>Adds the lines of one invoice record (one project of the invoice) to the invoice.</summary>
    Private Sub fp_AddTransaction(ByVal pInv As LedesInvoice, ByVal pRow As DataRow)
        Dim ls_Project As String = ff_Field(pRow, "ProjectID")
        Dim lPrj As DataRow = ff_Row("Project", "ProjectID", ls_Project)
        Dim lo_Fees As New List(Of LedesLine), lo_Exps As New List(Of LedesLine)

        ' A record with a nonzero TransactionManInv takes its lines from ManInvDetail. Its time
        ' and expense entries are not read.
        If Val(ff_Field(pRow, "TransactionManInv")) <> 0 Then
            ' A manual invoice has its own lines.
            For Each lDet As DataRow In ff_Table("SELECT * FROM ManInvDetail WHERE TransactionID = ? ORDER BY ManInvLineNum", pRow("TransactionID")).Rows
                Dim lb_Exp As Boolean = Val(ff_Field(lDet, "ExpFlag")) <> 0
                Dim ld_Amt As Decimal = ff_Money(lDet("ManInvDetailAmt"))
                ' Each manual line is one unit at its amount, dated on the invoice date. Its
                ' matter is filled in after the branch, because it has none yet.
                Dim lLine As New LedesLine With {.Type = If(lb_Exp, "E", "F"), .Units = 1, .UnitCost = ld_Amt, .Total = ld_Amt,
                    .LineDate = pInv.InvoiceDate, .Description = ff_Field(lDet, "ManInvDetailDesc")}
                fp_SetCodes(lLine, pInv.ClientID, ff_Field(lDet, "ManInvItemID"), lb_Exp)
                If lb_Exp Then lo_Exps.Add(lLine) Else lo_Fees.Add(lLine)
            Next
        Else
            ' A null TEBill counts as billable.
            For Each lTE As DataRow In ff_Table("SELECT TimeEntry.*, Activity.ActivityDescription FROM TimeEntry LEFT JOIN Activity ON TimeEntry.ActivityID = Activity.ActivityID " &
                                                "WHERE TimeEntry.TransactionID = ? AND (TimeEntry.TEBill <> 0 OR TimeEntry.TEBill IS NULL)", pRow("TransactionID")).Rows
                Dim ld_Hours As Decimal = ff_Money(lTE("TEHours")), ld_Rate As Decimal = ff_Money(lTE("TEBillRate"))
                ' A null WUD means a factor of 1, so Total equals hours times rate and Adjustment
                ' is zero.
                Dim ld_WUD As Decimal = If(IsDBNull(lTE("WUD")), 1D, ff_Money(lTE("WUD")))
                Dim lLine As New LedesLine With {.Type = "F", .Units = CDbl(ld_Hours), .UnitCost = ld_Rate,
                    .Total = ff_Round(ld_WUD * ld_Hours * ld_Rate), .LineDate = ff_Date(lTE("TEDate"), pInv.InvoiceDate),
                    .Description = ff_Field(lTE, "TEDescription")}
                ' For example, 1.5 hours at 200 with a WUD of 1.1 gives a base of 300, a Total of
                ' 330 and an Adjustment of 30.
                lLine.Adjustment = lLine.Total - ff_Round(ld_Hours * ld_Rate)
                ' An empty entry description falls back to the activity's description from the
                ' join.
                If lLine.Description = "" Then lLine.Description = ff_Field(lTE, "ActivityDescription")
                fp_SetTimekeeper(lLine, ff_Field(lTE, "EmployeeID"))
                fp_SetCodes(lLine, pInv.ClientID, ff_Field(lTE, "ActivityID"), False)
                ' The entry's own project wins. Otherwise the record's project is used.
                fp_SetMatter(lLine, pInv.ClientID, If(ff_Field(lTE, "ProjectID") = "", ls_Project, ff_Field(lTE, "ProjectID")))
                lo_Fees.Add(lLine)
            Next
            For Each lEL As DataRow In ff_Table("SELECT ExpenseLog.*, Expense.ExpDescription FROM ExpenseLog LEFT JOIN Expense ON ExpenseLog.ExpID = Expense.ExpID " &
                                                "WHERE ExpenseLog.TransactionID = ? AND (ExpenseLog.ELBillable <> 0 OR ExpenseLog.ELBillable IS NULL)", pRow("TransactionID")).Rows
                ' Expense units and cost are read as decimals, so nulls or non-numbers become 0.
                Dim ld_Units As Decimal = ff_Money(lEL("ElUnits")), ld_Cost As Decimal = ff_Money(lEL("ELCost"))
                ' The markup is a percentage. For example, 3 units at 10 with a markup of 20 gives
                ' a Total of 36 and an Adjustment of 6.
                Dim lLine As New LedesLine With {.Type = "E", .Units = CDbl(ld_Units), .UnitCost = ld_Cost,
                    .Total = ff_Round(ld_Units * ld_Cost * (1D + ff_Money(lEL("ELMarkup")) / 100D)), .LineDate = ff_Date(lEL("ELDate"), pInv.InvoiceDate),
                    .Description = ff_Field(lEL, "ELDescription")}
                lLine.Adjustment = lLine.Total - ff_Round(ld_Units * ld_Cost)
                If lLine.Description = "" Then lLine.Description = ff_Field(lEL, "ExpDescription")
                fp_SetTimekeeper(lLine, ff_Field(lEL, "EmployeeID"))
                fp_SetCodes(lLine, pInv.ClientID, ff_Field(lEL, "ExpID"), True)
                fp_SetMatter(lLine, pInv.ClientID, If(ff_Field(lEL, "ProjectID") = "", ls_Project, ff_Field(lEL, "ProjectID")))
                lo_Exps.Add(lLine)
            Next
            ' Fixed fee work is billed as its amount, without the time behind it.
            If chkFixedFeePer.Checked AndAlso lo_Fees.Count > 0 AndAlso
                    (ff_Field(lPrj, "ProjectConType").ToUpper.Contains("FIXED") OrElse Val(ff_Field(pRow, "FixedFee")) <> 0) Then
                ' Uses ServiceAmt when present, else the sum of the fee lines about to be dropped.
                ' The replacement line has no timekeeper or codes.
                Dim ld_Fee As Decimal = If(IsDBNull(pRow("ServiceAmt")), lo_Fees.Sum(Function(l) l.Total), ff_Money(pRow("ServiceAmt")))
                lo_Fees.Clear()
                lo_Fees.Add(New LedesLine With {.Type = "F", .Units = 1, .UnitCost = ld_Fee, .Total = ld_Fee, .LineDate = pInv.InvoiceDate,
                    .Description = "Fixed fee " & ff_Field(lPrj, "ProjectName")})
            End If
        End If
        ' Only the manual and fixed-fee lines lack a matter at this point. They get the record's
        ' project.
        For Each lLine As LedesLine In lo_Fees.Concat(lo_Exps)
            If lLine.MatterID = "" Then fp_SetMatter(lLine, pInv.ClientID, ls_Project)
        Next

        ' A project set to be summarized sends one line in place of its time and expense.
        Dim lo_Sum As Dictionary(Of String, String) = ff_Setting(SET_PRJSUM & ls_Project)
        If chkMapCustomSettings.Checked AndAlso lo_Sum.ContainsKey("Suppress") AndAlso lo_Sum("Suppress") = "1" Then
            ' Fees and expenses are summed together into the single line.
            pInv.Lines.Add(ff_SummaryLine(lo_Sum, lo_Fees.Concat(lo_Exps).ToList, pInv, ls_Project, lPrj))
        Else
            pInv.Lines.AddRange(lo_Fees)
            pInv.Lines.AddRange(lo_Exps)
        End If

        ' Invoice-level items: the discount, and the sales taxes when they are to be lines of their own.
        fp_AddAdjustment(pInv, "IF", -ff_Money(pRow("TransactionInvDiscount")), "Discount", ls_Project)
        If chkSalesTaxasSeperate.Checked Then
            fp_AddAdjustment(pInv, "IF", ff_Money(pRow("ServiceTaxAmt")) + ff_Money(pRow("MainServiceTaxAmt")), "Sales tax on fees", ls_Project)
            fp_AddAdjustment(pInv, "IE", ff_Money(pRow("ExpTaxAmt")) + ff_Money(pRow("MainExpenseTaxAmt")), "Sales tax on expenses", ls_Project)
        End If
    End Sub

    Private Sub fp_AddAdjustment(ByVal pInv As LedesInvoice, ByVal ps_Type As String, ByVal pd_Amount As Decimal, ByVal ps_Desc As String, ByVal ps_Project As String)
        ' A zero amount adds no line.
        If pd_Amount = 0D Then Exit Sub
        ' Units and UnitCost stay empty, which marks the line as a flat amount to both writers.
        Dim lLine As New LedesLine With {.Type = ps_Type, .Adjustment = pd_Amount, .Total = pd_Amount, .LineDate = pInv.InvoiceDate, .Description = ps_Desc}
        fp_SetMatter(lLine, pInv.ClientID, ps_Project)
        pInv.Adjustments.Add(lLine)
    End Sub

    ''' <summary>The single line of a summarized project: the values set for it, else one unit of what its lines add up to.</summary>
    Private Function ff_SummaryLine(ByVal po_Set As Dictionary(Of String, String), ByVal po_Lines As List(Of LedesLine), ByVal pInv As LedesInvoice,
                                    ByVal ps_Project As String, ByVal pPrj As DataRow) As LedesLine
        ' A setting applies only when its "<key>On" entry is "1" and its own entry is not empty.
        Dim lf_On As Func(Of String, Boolean) = Function(k) po_Set.ContainsKey(k & "On") AndAlso po_Set(k & "On") = "1" AndAlso po_Set.ContainsKey(k) AndAlso po_Set(k) <> ""
        ' A numeric value replaces the default; anything else keeps the default. For example,
        ' Units set to "2" gives 2, while an unset Units gives 1.
        Dim lf_Num As Func(Of String, Decimal, Decimal) = Function(k, d) If(lf_On(k) AndAlso IsNumeric(po_Set(k)), CDec(Val(po_Set(k))), d)
        Dim ld_Units As Decimal = lf_Num("Units", 1D)
        ' The type is "F" only when Type is exactly "F". Every other value, including a missing
        ' one, gives "E".
        Dim lLine As New LedesLine With {.Type = If(po_Set.ContainsKey("Type") AndAlso po_Set("Type") = "F", "F", "E"), .Units = CDbl(ld_Units)}
        lLine.Total = lf_Num("Total", po_Lines.Sum(Function(l) l.Total))
        lLine.Adjustment = lf_Num("Adjustment", po_Lines.Sum(Function(l) l.Adjustment))
        ' The default unit cost is the base amount spread over the units and rounded. For example,
        ' a Total of 500, an Adjustment of 50 and 3 units give 150. Zero units keep the whole
        ' base.
        lLine.UnitCost = lf_Num("Amount", If(ld_Units = 0D, lLine.Total - lLine.Adjustment, ff_Round((lLine.Total - lLine.Adjustment) / ld_Units)))
        lLine.TaskCode = If(lf_On("TaskCode"), po_Set("TaskCode"), "")
        lLine.Description = If(lf_On("Description"), po_Set("Description"), ff_Field(pPrj, "ProjectName"))
        ' The timekeeper defaults to the project's employee. The ID and name below can override it
        ' separately.
        fp_SetTimekeeper(lLine, ff_Field(pPrj, "EmployeeID"))
        If lf_On("TimekeeperID") Then lLine.TimekeeperID = po_Set("TimekeeperID")
        If lf_On("TimekeeperName") Then lLine.TimekeeperName = po_Set("TimekeeperName")
        ' A Date setting beginning with "Today" dates the line on the export day. Any other case
        ' takes the billing end date later.
        If lf_On("Date") AndAlso po_Set("Date").StartsWith("Today", StringComparison.OrdinalIgnoreCase) Then lLine.LineDate = Today Else lLine.UseBillingEndDate = True
        fp_SetMatter(lLine, pInv.ClientID, ps_Project)
        If lf_On("ProjectID") Then
            Dim ls_Source As String = po_Set("ProjectID")
            ' "ClientID" puts the client ID in as the matter. "CustomN" uses the project's custom
            ' field N. Any other value keeps the project ID set by fp_SetMatter.
            If ls_Source.Equals("ClientID", StringComparison.OrdinalIgnoreCase) Then
                lLine.MatterID = pInv.ClientID
            ElseIf ls_Source.StartsWith("Custom", StringComparison.OrdinalIgnoreCase) Then
                lLine.MatterID = ff_Field(pPrj, "Custom" & CInt(Val(ls_Source.Substring(6))))
            End If
        End If
        Return lLine
    End Function

    ''' <summary>Orders and numbers the lines, and sets the billing period and the total.</summary>
    Private Sub fp_CompleteInvoice(ByVal pInv As LedesInvoice)
        ' Lines waiting for the billing end date must not shape that same period.
        Dim lo_Dated As List(Of LedesLine) = pInv.Lines.Where(Function(l) Not l.UseBillingEndDate).ToList
        pInv.BillingStart = pInv.InvoiceDate
        pInv.BillingEnd = pInv.InvoiceDate
        If chkUseMinMaxDatesInstead.Checked AndAlso lo_Dated.Count > 0 Then
            pInv.BillingStart = lo_Dated.Min(Function(l) l.LineDate)
            pInv.BillingEnd = lo_Dated.Max(Function(l) l.LineDate)
        End If
        For Each lLine As LedesLine In pInv.Lines
            ' This must run after BillingEnd is final, and before the sort, so these lines sort by
            ' that date.
            If lLine.UseBillingEndDate Then lLine.LineDate = pInv.BillingEnd
        Next
        If chkChronological.Checked Then
            If (cmbChronological.Value & "").ToString.ToUpper = "DESC" Then
                ' OrderBy and OrderByDescending keep the insertion order of lines with equal
                ' dates.
                pInv.Lines = pInv.Lines.OrderByDescending(Function(l) l.LineDate).ToList
            Else
                pInv.Lines = pInv.Lines.OrderBy(Function(l) l.LineDate).ToList
            End If
        End If
        ' Appended after sorting, so adjustments always come last and are numbered after every fee
        ' and expense line.
        pInv.Lines.AddRange(pInv.Adjustments)
        For li As Integer = 0 To pInv.Lines.Count - 1
            pInv.Lines(li).Number = li + 1
        Next
        ' The total includes adjustments. For example, fees of 1000, a discount line of -100 and a
        ' tax line of 80 give 980.
        pInv.Total = pInv.Lines.Sum(Function(l) l.Total)
    End Sub

    ''' <summary>The task or activity code (activity) or the expense code, mapped to the client's custom code when asked.</summary>
    Private Sub fp_SetCodes(ByVal pLine As LedesLine, ByVal ps_Client As String, ByVal ps_Code As String, ByVal pb_Expense As Boolean)
        ' Expense codes go to ExpenseCode. Activity codes go to TaskCode or ActivityCode depending
        ' on ChkActivityCodeTaskCode.
        If pb_Expense Then
            pLine.ExpenseCode = ff_Mapped(SET_EXPMAP, chkMapBQExpCode.Checked, ps_Client, ps_Code)
        ElseIf ChkActivityCodeTaskCode.Checked Then
            pLine.TaskCode = ff_Mapped(SET_ACTMAP, chkMapBQActCode.Checked, ps_Client, ps_Code)
        Else
            pLine.ActivityCode = ff_Mapped(SET_ACTMAP, chkMapBQActCode.Checked, ps_Client, ps_Code)
        End If
    End Sub

    Private Function ff_Mapped(ByVal ps_Kind As String, ByVal pb_Map As Boolean, ByVal ps_Client As String, ByVal ps_Code As String) As String
        ' With mapping off, or with an empty code, the code is returned as is. A code missing from
        ' the client's map also passes through.
        If Not pb_Map OrElse ps_Code = "" Then Return ps_Code
        Dim lo_Map As Dictionary(Of String, String) = ff_Setting(ps_Kind & ps_Client)
        Return If(lo_Map.ContainsKey(ps_Code), lo_Map(ps_Code), ps_Code)
    End Function

    ''' <summary>The timekeeper's ID and name, the name as "First Last" or "Last, First" with the separator chosen.</summary>
    Private Sub fp_SetTimekeeper(ByVal pLine As LedesLine, ByVal ps_Employee As String)
        Dim lEmp As DataRow = ff_Row("Employee", "EmployeeID", ps_Employee)
        Dim ls_First As String = ff_Field(lEmp, "EmpFName"), ls_Last As String = ff_Field(lEmp, "EmpLName")
        ' The ID is the raw EmployeeID, whether or not a matching employee record is found.
        pLine.TimekeeperID = ps_Employee
        If uchkDisplayTimeKeeper.Checked Then
            ' The separator is trimmed and followed by one space. For example, "," gives "Last,
            ' First".
            pLine.TimekeeperName = (ls_Last & txtSeperator.Text.Trim & " " & ls_First).Trim
        Else
            pLine.TimekeeperName = (ls_First & " " & ls_Last).Trim
        End If
    End Sub

    ''' <summary>The firm's matter (the project) and the client's matter ID from the field chosen on the options page.</summary>
    Private Sub fp_SetMatter(ByVal pLine As LedesLine, ByVal ps_Client As String, ByVal ps_Project As String)
        Dim lPrj As DataRow = ff_Row("Project", "ProjectID", ps_Project)
        ' The firm's matter is always the project ID. The client matter ID comes from the option
        ' below.
        pLine.MatterID = ps_Project
        pLine.MatterName = ff_Field(lPrj, "ProjectName")
        Dim ls_Source As String = cmbClientMatterID.Text.Trim
        If ls_Source.StartsWith("Custom", StringComparison.OrdinalIgnoreCase) Then
            Dim lRow As DataRow = If(optProject.Checked, lPrj, ff_Row("Client", "ClientID", ps_Client))
            ' "Custom" followed by a number picks that column. For example, "Custom3" reads
            ' Custom3 from the project or the client record.
            pLine.ClientMatterID = ff_Field(lRow, "Custom" & CInt(Val(ls_Source.Substring(6))))
        Else
            pLine.ClientMatterID = ps_Client
        End If
    End Sub

    ''' <summary>A record of a table by its key, read once per export; Nothing when there is none.</summary>
    Private Function ff_Row(ByVal ps_Table As String, ByVal ps_KeyColumn As String, ByVal ps_Key As String) As DataRow
        ' Table and key are joined with a tab so that different tables cannot share a cache key.
        ' Misses are cached as Nothing, so a missing record is queried only once.
        Dim ls_Id As String = ps_Table & ControlChars.Tab & ps_Key
        If Not mo_Rows.ContainsKey(ls_Id) Then
            Dim ldt As DataTable = ff_Table("SELECT * FROM " & ps_Table & " WHERE " & ps_KeyColumn & " = ?", ps_Key)
            mo_Rows(ls_Id) = If(ldt.Rows.Count > 0, ldt.Rows(0), Nothing)
        End If
        Return mo_Rows(ls_Id)
    End Function

    Private Function ff_Setting(ByVal ps_Name As String) As Dictionary(Of String, String)
        ' The first request for a name loads it through ff_ReadSetting. Later requests reuse that
        ' same dictionary.
        If Not mo_Settings.ContainsKey(ps_Name) Then mo_Settings(ps_Name) = ff_ReadSetting(ps_Name)
        Return mo_Settings(ps_Name)
    End Function

    Private Shared Function ff_Money(ByVal po As Object) As Decimal
        ' Nothing, DBNull and non-numeric values all count as 0.
        If po Is Nothing OrElse IsDBNull(po) OrElse Not IsNumeric(po) Then Return 0D
        Return CDec(po)
    End Function

    Private Shared Function ff_Round(ByVal pd As Decimal) As Decimal
        ' Rounds half away from zero. For example, 2.125 becomes 2.13.
        Return Math.Round(pd, 2, MidpointRounding.AwayFromZero)
    End Function

    Private Shared Function ff_Date(ByVal po As Object, ByVal pd_Default As Date) As Date
        ' A null or non-date value takes the given default, and only the date part is kept.
        If po Is Nothing OrElse IsDBNull(po) OrElse Not IsDate(po) Then Return pd_Default
        Return CDate(po).Date
    End Function
#End Region

#Region "Writing the file"
    Private Shared Function ff_LedesDate(ByVal pd As Date) As String
        ' The invariant culture keeps the digits and calendar independent of the machine's
        ' regional settings.
        Return pd.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ff_Amount(ByVal pd As Decimal?) As String
        If Not pd.HasValue Then Return ""
        ' At least two and at most four decimals, with a dot as the decimal mark. For example,
        ' 12.5 becomes "12.50" and 3.14159 becomes "3.1416". An empty value gives an empty field.
        Return pd.Value.ToString("0.00##", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ff_Units(ByVal pd As Double?) As String
        If Not pd.HasValue Then Return ""
        ' Up to four decimals with no trailing zeros. For example, 1.5 becomes "1.5" and 2 becomes
        ' "2".
        Return pd.Value.ToString("0.####", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A value for a 1998B field: no field separator, line end or end-of-line mark inside.</summary>
    Private Shared Function ff_Text(ByVal ps As String) As String
        ' Pipes become "/", "[]" becomes "()", and line breaks become spaces. The result is
        ' trimmed, and Nothing gives "".
        Return (ps & "").Replace("|", "/").Replace("[]", "()").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Trim
    End Function

    ''' <summary>LEDES 1998B: the format line, the field names, then one line per item, each ending "[]".</summary>
    Private Sub fp_Write1998B(ByVal ps_File As String, ByVal po_Invoices As List(Of LedesInvoice))
        Dim lo As New StringBuilder
        lo.Append("LEDES1998B[]").Append(vbCrLf)
        lo.Append(LEDES1998B_FIELDS).Append("[]").Append(vbCrLf)
        For Each lInv As LedesInvoice In po_Invoices
            For Each lLine As LedesLine In lInv.Lines
                Dim la As String() = {
                    ff_LedesDate(lInv.InvoiceDate), lInv.Number, lInv.ClientID, lLine.MatterID, ff_Amount(lInv.Total),
                    ff_LedesDate(lInv.BillingStart), ff_LedesDate(lInv.BillingEnd), lInv.Description, CStr(lLine.Number), lLine.Type,
                    ff_Units(lLine.Units), ff_Amount(lLine.Adjustment), ff_Amount(lLine.Total), ff_LedesDate(lLine.LineDate), lLine.TaskCode,
                    lLine.ExpenseCode, lLine.ActivityCode, lLine.TimekeeperID, lLine.Description, txtEmployerID.Text,
                    ff_Amount(lLine.UnitCost), lLine.TimekeeperName, "", lLine.ClientMatterID}
                ' Every value, including dates and amounts, goes through ff_Text before being
                ' joined with pipes.
                lo.Append(String.Join("|", la.Select(Function(s) ff_Text(s)).ToArray)).Append("[]").Append(vbCrLf)
            Next
        Next
        ' Overwrites the file, written as UTF-8 without a byte order mark.
        File.WriteAllText(ps_File, lo.ToString, New UTF8Encoding(False))
    End Sub

    ''' <summary>LEDES 2000 XML: the firm, then per client its invoices, per invoice its matters with their fees and expenses.</summary>
    Private Sub fp_WriteXml(ByVal ps_File As String, ByVal po_Invoices As List(Of LedesInvoice))
        Dim lo_Settings As New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}
        ' Creating the writer replaces any existing file. The Using block flushes and closes it
        ' even if writing fails.
        Using lw As XmlWriter = XmlWriter.Create(ps_File, lo_Settings)
            lw.WriteStartDocument()
            lw.WriteStartElement("ledesxml")
            lw.WriteStartElement("firm")
            lw.WriteElementString("lf_tax_id", txtEmployerID.Text.Trim)
            lw.WriteElementString("lf_name", txtCoName.Text.Trim)
            lw.WriteElementString("source_app", "VelroVio")
            ' Groups invoices by client ID, ignoring letter case, in order of first appearance.
            ' The client name is taken from the group's first invoice.
            For Each lClient In po_Invoices.GroupBy(Function(i) i.ClientID, StringComparer.OrdinalIgnoreCase)
                lw.WriteStartElement("client")
                lw.WriteElementString("cl_id", lClient.Key)
                lw.WriteElementString("cl_name", lClient.First.ClientName)
                For Each lInv As LedesInvoice In lClient
                    lw.WriteStartElement("invoice")
                    lw.WriteElementString("inv_id", lInv.Number)
                    lw.WriteElementString("inv_date", ff_LedesDate(lInv.InvoiceDate))
                    lw.WriteElementString("inv_start_date", ff_LedesDate(lInv.BillingStart))
                    lw.WriteElementString("inv_end_date", ff_LedesDate(lInv.BillingEnd))
                    lw.WriteElementString("inv_desc", lInv.Description)
                    lw.WriteElementString("inv_total_net_due", ff_Amount(lInv.Total))
                    ' Groups lines by firm matter ID. The client matter ID and matter name come
                    ' from the group's first line.
                    For Each lMatter In lInv.Lines.GroupBy(Function(l) l.MatterID, StringComparer.OrdinalIgnoreCase)
                        lw.WriteStartElement("matter")
                        lw.WriteElementString("cl_matter_id", lMatter.First.ClientMatterID)
                        lw.WriteElementString("lf_matter_id", lMatter.Key)
                        lw.WriteElementString("matter_name", lMatter.First.MatterName)
                        For Each lLine As LedesLine In lMatter
                            Dim lb_Exp As Boolean = lLine.Type = "E" OrElse lLine.Type = "IE"
                            lw.WriteStartElement(If(lb_Exp, "expense", "fee"))
                            lw.WriteElementString("charge_date", ff_LedesDate(lLine.LineDate))
                            lw.WriteElementString("tk_id", lLine.TimekeeperID)
                            lw.WriteElementString("charge_desc", lLine.Description)
                            If lb_Exp Then
                                lw.WriteElementString("acca_expense", lLine.ExpenseCode)
                            Else
                                lw.WriteElementString("acca_task", lLine.TaskCode)
                                lw.WriteElementString("acca_activity", lLine.ActivityCode)
                            End If
                            ' U: units times a rate; F: a flat amount (the invoice-level items).
                            lw.WriteElementString("charge_type", If(lLine.Units.HasValue, "U", "F"))
                            lw.WriteElementString("units", ff_Units(If(lLine.Units, 1.0)))
                            lw.WriteElementString("rate", ff_Amount(If(lLine.UnitCost, lLine.Total)))
                            ' Flat lines report their total as the base. For example, a discount
                            ' of -100 is written as units 1, rate -100, base -100 and total -100.
                            lw.WriteElementString("base_amount", ff_Amount(If(lLine.Units.HasValue, lLine.Total - lLine.Adjustment, lLine.Total)))
                            lw.WriteElementString("total_amount", ff_Amount(lLine.Total))
                            lw.WriteEndElement()
                        Next
                        lw.WriteEndElement()
                    Next
                    lw.WriteEndElement()
                Next
                lw.WriteEndElement()
            Next
            ' Closes the firm element, then ledesxml.
            lw.WriteEndElement()
            lw.WriteEndElement()
            lw.WriteEndDocument()
        End Using
    End Sub
#End Region

End Class
