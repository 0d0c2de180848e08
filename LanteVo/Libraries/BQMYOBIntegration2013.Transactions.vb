' Four clsTxnSync subclasses that map the company's transactions to and from MYOB lists: time
' entries to activity slips, invoices to sales, payments to customer payments and purchase orders
' to purchases of status Order. Each one passes its table, key column, MYOBLinkID column and MYOB
' list name to the base constructor, and supplies an Unsent query for rows not yet linked. ToOther
' fills MYOB's field dictionary and line list from a row. FromOther builds the company's records
' from MYOB's fields and returns the new key, or Nothing once pWhy holds a reason. OtherID and
' OwnID translate IDs each way, and invoice time lines reuse clsMYOBSlips.ff_Charge so that a
' slip's amount and the invoice line billing it agree.
Option Strict Off
Option Explicit On

Imports LanteVo
Imports LanteVo.BQTimeEntry

Namespace Global

    ''' <summary>Time entries as MYOB activity slips (ActivitySlips); the customer is the project's client.</summary>
    Friend NotInheritable Class clsMYOBSlips
        Inherits clsTxnSync

        Public Sub New()
            MyBase.New("Time entries", "MYOB", AddressOf gf_MYOBList, "TimeEntry", "TEID", "MYOBLinkID", "ActivitySlips")
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                ' The LEFT JOIN keeps entries that have no project; their ClientID then comes back
                ' null. Only entries with no MYOBLinkID are selected, oldest date first.
                Return "SELECT TimeEntry.*, Project.ClientID FROM TimeEntry LEFT JOIN Project ON TimeEntry.ProjectID = Project.ProjectID WHERE TimeEntry.MYOBLinkID IS NULL ORDER BY TEDate"
            End Get
        End Property

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            ' Each lookup is given pWhy, so that a problem with that ID can be recorded against
            ' this entry.
            pFields("EmployeeCardID") = OtherID("EMPLOYEE", pRow("EmployeeID"), pWhy)
            pFields("CustomerCardID") = OtherID("CLIENT", pRow("ClientID"), pWhy)
            pFields("JobNumber") = OtherID("PROJECT", pRow("ProjectID"), pWhy)
            pFields("ActivityID") = OtherID("ACTIVITY", pRow("ActivityID"), pWhy)
            pFields("SlipDate") = clsListSync.ff_Text(pRow("TEDate"))
            pFields("Units") = Number(pRow("TEHours"))
            pFields("Rate") = Number(pRow("TEBillRate"))
            ' Amount comes from ff_Charge, so the write-up/down is applied and it can differ from
            ' Units times Rate. For example, 1.5 hours at 80 with WUD 0.9 gives Amount 108.00,
            ' while Units times Rate is 120.
            pFields("Amount") = Number(ff_Charge(pRow))
            pFields("Notes") = pRow("TEDescription") & ""
            ' Val of an empty or null TEBill is 0, so such entries are sent as "N"; any nonzero
            ' value, such as -1, gives "Y".
            pFields("Billable") = If(Val(pRow("TEBill") & "") <> 0, "Y", "N")
        End Sub

        ''' <summary>What a time entry bills: its write-up/down factor times hours times rate.</summary>
        Friend Shared Function ff_Charge(ByVal pRow As DataRow) As Decimal
            ' A WUD that isn't numeric, such as null, counts as 1, and null hours or rate count as
            ' 0 through Val. For example, WUD 1.1, 2.5 hours and rate 45 give 2.5 × 45 × 1.1 =
            ' 123.75, and the result is rounded to two decimals.
            Return Math.Round(If(IsNumeric(pRow("WUD")), CDec(pRow("WUD")), 1D) * CDec(Val(pRow("TEHours") & "")) * CDec(Val(pRow("TEBillRate") & "")), 2)
        End Function

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            ' Every lookup and the date check run before anything is written, so all the reasons
            ' for one slip are gathered in pWhy together.
            Dim ls_Employee As String = OwnID("EMPLOYEE", Field(pFields, "EmployeeCardID"), pWhy)
            Dim ls_Project As String = OwnID("PROJECT", Field(pFields, "JobNumber"), pWhy)
            Dim ls_Activity As String = OwnID("ACTIVITY", Field(pFields, "ActivityID"), pWhy)
            Dim lo_Date As Object = DateOf(pFields, "SlipDate", pWhy)
            If pWhy.Count > 0 Then Return Nothing
            ' Billable is false only when the field is exactly "N", so an empty field counts as
            ' billable. An empty Rate is passed as no value (Nothing), not as zero.
            Return AddTimeEntry(ls_Employee, ls_Project, ls_Activity, CDate(lo_Date), CDbl(Amount(pFields, "Units")), Field(pFields, "Notes"),
                                Field(pFields, "Billable") <> "N", If(Field(pFields, "Rate") = "", CType(Nothing, Decimal?), Amount(pFields, "Rate")))
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Time entry of " & clsListSync.ff_Text(pRow("TEDate")) & " by " & pRow("EmployeeID")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Return "Activity slip of " & Field(pFields, "SlipDate") & " by " & Field(pFields, "EmployeeCardID")
        End Function
    End Class

    ''' <summary>
    ''' Invoices as MYOB sales (Sales, with their SaleLines): a manual invoice's lines, else the time
    ''' and expense entries billed on it; the rows of payments applied to an invoice (with a PayID)
    ''' are not invoices. A sale brought in becomes a manual invoice.
    ''' </summary>
    Friend NotInheritable Class clsMYOBSales
        Inherits clsTxnSync

        Public Sub New()
            MyBase.New("Invoices", "MYOB", AddressOf gf_MYOBList, "TransactionTable", "TransactionID", "MYOBLinkID", "Sales")
            LineList = "SaleLines"
            ParentField = "SaleRecordID"
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                ' Payment rows (those with a PayID) and drafts are left out. In SQL, the
                ' comparison TransactionInvNum <> '0' is not true for a null number either, so
                ' invoices without a number are never sent.
                Return "SELECT * FROM TransactionTable WHERE MYOBLinkID IS NULL AND PayID IS NULL AND (IsDraft IS NULL OR IsDraft = 0) AND TransactionInvNum <> '0' ORDER BY InvoiceDate, TransactionInvNum"
            End Get
        End Property

        ''' <summary>A line of a sale; its activity or item, when it names one, must be in MYOB.</summary>
        Private Function ff_Line(ByVal pbExpense As Boolean, ByVal pItem As Object, ByVal pDesc As Object, ByVal pUnits As Object, ByVal pRate As Object, ByVal pdAmount As Decimal, ByVal pTax As Object, ByVal pWhy As List(Of String)) As IDictionary(Of String, String)
            ' The keys ignore case, like the other field dictionaries, so Field lookups match
            ' whatever case MYOB uses.
            Dim lo As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' An expense line carries its code as ItemNumber and a service line carries it as
            ' ActivityID. FromOther tells expense lines from service lines only by a non-empty
            ' ItemNumber. A line with no item gets neither key.
            If clsListSync.ff_Text(pItem) <> "" Then lo(If(pbExpense, "ItemNumber", "ActivityID")) = OtherID(If(pbExpense, "EXPENSE", "ACTIVITY"), pItem, pWhy)
            lo("Description") = pDesc & ""
            lo("Units") = Number(pUnits)
            lo("Rate") = Number(pRate)
            lo("Amount") = Number(pdAmount)
            lo("TaxAmount") = Number(pTax)
            Return lo
        End Function

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            pFields("InvoiceNumber") = pRow("TransactionInvNum") & ""
            pFields("CustomerCardID") = OtherID("CLIENT", pRow("ClientID"), pWhy)
            pFields("JobNumber") = OtherID("PROJECT", pRow("ProjectID"), pWhy)
            ' When InvoiceDate is null, the sale is dated with TransactionDate instead.
            pFields("SaleDate") = clsListSync.ff_Text(If(IsDBNull(pRow("InvoiceDate")), pRow("TransactionDate"), pRow("InvoiceDate")))
            pFields("CustomerPONumber") = pRow("ProjectPO") & ""
            pFields("TotalAmount") = Number(pRow("TransactionInvBillAmt"))
            ' Any nonzero flag marks a manual invoice, including the -1 that FromOther writes, so
            ' a sale brought in goes back out as its manual lines.
            If Val(pRow("TransactionManInv") & "") <> 0 Then
                For Each lo As DataRow In TEData.Table(CN, "SELECT * FROM ManInvDetail WHERE TransactionID = ? ORDER BY ManInvLineNum", pRow("TransactionID")).Rows
                    Dim ld As Decimal = CDec(Val(lo("ManInvDetailAmt") & ""))
                    ' A manual line is sent as one unit at its amount, so Units times Rate equals
                    ' Amount. A nonzero ExpFlag makes it an expense line.
                    pLines.Add(ff_Line(Val(lo("ExpFlag") & "") <> 0, lo("ManInvItemID"), lo("ManInvDetailDesc"), 1, ld, ld, lo("ManInvDetailTaxAmt"), pWhy))
                Next
            Else
                For Each lo As DataRow In TEData.Table(CN, "SELECT * FROM TimeEntry WHERE TransactionID = ? ORDER BY TEDate", pRow("TransactionID")).Rows
                    ' Time lines carry no tax, and their amount includes the write-up/down, the
                    ' same as the entry's activity slip.
                    pLines.Add(ff_Line(False, lo("ActivityID"), lo("TEDescription"), lo("TEHours"), lo("TEBillRate"), clsMYOBSlips.ff_Charge(lo), 0, pWhy))
                Next
                For Each lo As DataRow In TEData.Table(CN, "SELECT * FROM ExpenseLog WHERE TransactionID = ? ORDER BY ELDate", pRow("TransactionID")).Rows
                    ' The rate is TEData.ExpenseCharge for one unit, and the amount is the charge
                    ' for ElUnits units.
                    pLines.Add(ff_Line(True, lo("ExpID"), lo("ELDescription"), lo("ElUnits"), TEData.ExpenseCharge(1, lo("ELCost"), lo("ELMarkup")),
                                       TEData.ExpenseCharge(lo("ElUnits"), lo("ELCost"), lo("ELMarkup")), 0, pWhy))
                Next
            End If
        End Sub

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            Dim ls_Client As String = OwnID("CLIENT", Field(pFields, "CustomerCardID"), pWhy)
            Dim ls_Project As String = OwnID("PROJECT", Field(pFields, "JobNumber"), pWhy)
            Dim lo_Date As Object = DateOf(pFields, "SaleDate", pWhy)
            Dim ls_Number As String = Field(pFields, "InvoiceNumber")
            ' An invoice number is required and must not already be used in TransactionTable. Both
            ' checks add to pWhy rather than stopping, so the client, project and date reasons are
            ' kept too.
            If ls_Number = "" Then
                pWhy.Add("it has no invoice number")
            ElseIf CInt(TEData.Scalar(CN, "SELECT COUNT(*) FROM TransactionTable WHERE TransactionInvNum = ?", ls_Number)) > 0 Then
                pWhy.Add(My.Resources.ApplicationName & " has another invoice numbered " & ls_Number)
            End If
            If pWhy.Count > 0 Then Return Nothing
            ' A single new Guid is the TransactionID of both the header and every detail line.
            Dim lg As Guid = Guid.NewGuid
            ' For example, a service line of 100 with tax 10 and an expense line of 50 with tax 5
            ' give {100, 50, 10, 5}, and the invoice total is 165.
            Dim la_Sum(3) As Decimal ' service, expense, service tax, expense tax
            For li As Integer = 0 To pLines.Count - 1
                Dim lb_Exp As Boolean = Field(pLines(li), "ItemNumber") <> ""
                Dim ls_Item As String = Field(pLines(li), If(lb_Exp, "ItemNumber", "ActivityID"))
                Dim ld_Amount As Decimal = Amount(pLines(li), "Amount"), ld_Tax As Decimal = Amount(pLines(li), "TaxAmount")
                la_Sum(If(lb_Exp, 1, 0)) += ld_Amount
                la_Sum(If(lb_Exp, 3, 2)) += ld_Tax
                ' OwnID gets no pWhy here, so an unknown item doesn't reject the sale. The
                ' two-argument If keeps MYOB's own code when OwnID returns Nothing. Lines are
                ' numbered from 1, and expense lines get ExpFlag -1.
                Insert("ManInvDetail", "TransactionID", lg, "ManInvLineNum", li + 1, "ManInvItemID", If(OwnID(If(lb_Exp, "EXPENSE", "ACTIVITY"), ls_Item, Nothing), ls_Item),
                       "ManInvDetailDesc", Field(pLines(li), "Description"), "ManInvDetailAmt", ld_Amount, "ManInvDetailTaxAmt", ld_Tax, "ManInvDetailTot", ld_Amount + ld_Tax, "ExpFlag", If(lb_Exp, -1, 0))
            Next
            ' The header is written after its lines. Its bill amount is the sum of all four
            ' totals, and TransactionManInv -1 makes it a manual invoice.
            Insert("TransactionTable", "TransactionID", lg, "TransactionInvNum", ls_Number, "ClientID", ls_Client, "ProjectID", ls_Project, "ProjectPO", Field(pFields, "CustomerPONumber"),
                   "TransactionDate", lo_Date, "InvoiceDate", lo_Date, "TransactionManInv", -1, "TransactionInvBillAmt", la_Sum.Sum(), "ServiceAmt", la_Sum(0), "ExpAmt", la_Sum(1),
                   "ServiceTaxAmt", la_Sum(2), "ExpTaxAmt", la_Sum(3), "TransactionManInvPaidToday", 0D, "IsDraft", 0, "SubmittedBy", gs_UserID, "LastUpdated", Now)
            Return lg
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Invoice " & pRow("TransactionInvNum")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Return "Sale " & Field(pFields, "InvoiceNumber")
        End Function
    End Class

    ''' <summary>
    ''' Payments as MYOB customer payments (CustomerPayments), naming the invoice they paid; one
    ''' brought in is applied to that invoice when the company has it.
    ''' </summary>
    Friend NotInheritable Class clsMYOBPayments
        Inherits clsTxnSync

        Public Sub New()
            MyBase.New("Payments", "MYOB", AddressOf gf_MYOBList, "Payment", "PayID", "MYOBLinkID", "CustomerPayments")
            StampKey = "G_DTPAYMENT"
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                Return "SELECT * FROM Payment WHERE MYOBLinkID IS NULL ORDER BY PayDate, PayID"
            End Get
        End Property

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            pFields("CustomerCardID") = OtherID("CLIENT", pRow("ClientID"), pWhy)
            pFields("PaymentDate") = clsListSync.ff_Text(pRow("PayDate"))
            pFields("Amount") = Number(pRow("PayAmt"))
            ' FirstOrDefault gives Nothing when no method name has a code matching the trimmed
            ' PayMethod, and the two-argument If then sends "Other".
            pFields("PaymentMethod") = If(TEData.PayMethodNames().FirstOrDefault(Function(m) TEData.PayMethodCode(m) = (pRow("PayMethod") & "").Trim), "Other")
            pFields("ReferenceNumber") = pRow("PayRef") & ""
            pFields("Memo") = pRow("PayMemo") & ""
            ' The invoice is the TransactionTable row that carries this PayID. When there is none,
            ' Nothing & "" gives an empty InvoiceNumber.
            pFields("InvoiceNumber") = TEData.Scalar(CN, "SELECT TransactionInvNum FROM TransactionTable WHERE PayID = ?", pRow("PayID") & "") & ""
        End Sub

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            Dim ls_Client As String = OwnID("CLIENT", Field(pFields, "CustomerCardID"), pWhy)
            Dim lo_Date As Object = DateOf(pFields, "PaymentDate", pWhy)
            If pWhy.Count > 0 Then Return Nothing
            ' The new PayID is taken only after the checks pass, so a rejected payment uses up no
            ' number.
            Dim ls_PayID As String = TEData.NextNumber(CN, "Payment", "PayID")
            Dim ls_Memo As String = Field(pFields, "Memo")
            ' An empty memo is filled with the paid invoice's number, e.g. "Invoice 1042".
            If ls_Memo = "" AndAlso Field(pFields, "InvoiceNumber") <> "" Then ls_Memo = "Invoice " & Field(pFields, "InvoiceNumber")
            Insert("Payment", "PayID", ls_PayID, "ClientID", ls_Client, "PayDate", lo_Date, "PayAmt", Amount(pFields, "Amount"), "PayMethod", TEData.PayMethodCode(Field(pFields, "PaymentMethod")),
                   "PayRef", Field(pFields, "ReferenceNumber"), "PayMemo", ls_Memo, "IsLegacy", 0)
            ' The payment is applied only when MYOB names an invoice, for the full amount and on
            ' the payment's date.
            If Field(pFields, "InvoiceNumber") <> "" Then TEData.ApplyPayment(CN, ls_PayID, Field(pFields, "InvoiceNumber"), Amount(pFields, "Amount"), CDate(lo_Date))
            Return ls_PayID
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Payment " & pRow("PayID") & " of " & pRow("ClientID")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Return "Customer payment of " & Field(pFields, "PaymentDate") & " by " & Field(pFields, "CustomerCardID")
        End Function
    End Class

    ''' <summary>Purchase orders as MYOB purchases of the status Order (Purchases, with their PurchaseLines).</summary>
    Friend NotInheritable Class clsMYOBOrders
        Inherits clsTxnSync

        Public Sub New()
            MyBase.New("Purchase orders", "MYOB", AddressOf gf_MYOBList, "PurchaseOrder", "POID", "MYOBLinkID", "Purchases")
            LineList = "PurchaseLines"
            ParentField = "PurchaseRecordID"
            StampKey = "G_DTVENDORBILLS"
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                Return "SELECT * FROM PurchaseOrder WHERE MYOBLinkID IS NULL ORDER BY POID"
            End Get
        End Property

        ''' <summary>MYOB's bills are purchases too: only orders are purchase orders.</summary>
        Protected Overrides Function Wanted(ByVal pFields As IDictionary(Of String, String)) As Boolean
            ' A purchase with no Status is treated as an order. Any other status, such as a bill,
            ' is skipped.
            Return Field(pFields, "Status") = "" OrElse Field(pFields, "Status").Equals("Order", StringComparison.OrdinalIgnoreCase)
        End Function

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            Dim ld_Total As Decimal = 0D
            pFields("PurchaseNumber") = pRow("POID") & ""
            pFields("SupplierCardID") = OtherID("VENDOR", pRow("VendorID"), pWhy)
            pFields("PurchaseDate") = clsListSync.ff_Text(pRow("PODate"))
            pFields("Status") = "Order"
            For Each lo As DataRow In TEData.Table(CN, "SELECT * FROM PurchaseOrderDetail WHERE POID = ?", pRow("POID") & "").Rows
                ' A quantity that isn't numeric counts as 1.
                Dim ld_Qty As Decimal = If(IsNumeric(lo("PODetailQty")), CDec(lo("PODetailQty")), 1D)
                Dim ld_Amount As Decimal = CDec(Val(lo("PODetailAmt") & ""))
                ld_Total += ld_Amount
                ' The price is the amount divided by the quantity, rounded to four decimals. A
                ' zero quantity sends the amount itself as the price, to avoid dividing by zero.
                ' For example, 100 for quantity 3 gives price 33.3333, while Amount stays 100.
                pLines.Add(New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"Description", lo("PODetailDesc") & ""}, {"Quantity", Number(ld_Qty)},
                    {"Price", Number(If(ld_Qty = 0D, ld_Amount, Math.Round(ld_Amount / ld_Qty, 4)))}, {"Amount", Number(ld_Amount)}})
            Next
            ' The total is the sum of the line amounts, not a stored order total.
            pFields("TotalAmount") = Number(ld_Total)
        End Sub

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            Dim ls_Vendor As String = OwnID("VENDOR", Field(pFields, "SupplierCardID"), pWhy)
            Dim ls_POID As String = Field(pFields, "PurchaseNumber")
            ' The purchase number becomes the POID, so it must be present and not already used.
            If ls_POID = "" Then
                pWhy.Add("it has no purchase number")
            ElseIf CInt(TEData.Scalar(CN, "SELECT COUNT(*) FROM PurchaseOrder WHERE POID = ?", ls_POID)) > 0 Then
                pWhy.Add(My.Resources.ApplicationName & " has another purchase order numbered " & ls_POID)
            End If
            If pWhy.Count > 0 Then Return Nothing
            ' The date is not among the checks above: DateOf gets no pWhy here, so a bad purchase
            ' date doesn't reject the order.
            Insert("PurchaseOrder", "POID", ls_POID, "VendorID", ls_Vendor, "PODate", DateOf(pFields, "PurchaseDate", Nothing))
            For Each lo As IDictionary(Of String, String) In pLines
                ' A line with no quantity counts as 1.
                Dim ld_Qty As Decimal = Amount(lo, "Quantity", 1D)
                ' An empty Price leaves PODetailCost null. An empty Amount falls back to quantity
                ' times price; for example, quantity 2 at price 12.5 gives 25.
                Insert("PurchaseOrderDetail", "LineID", Guid.NewGuid, "POID", ls_POID, "PODetailDesc", Field(lo, "Description"), "PODetailQty", CDbl(ld_Qty),
                       "PODetailCost", If(Field(lo, "Price") = "", Nothing, CObj(Amount(lo, "Price"))), "PODetailAmt", Amount(lo, "Amount", ld_Qty * Amount(lo, "Price")))
            Next
            Return ls_POID
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Purchase order " & pRow("POID") & " to " & pRow("VendorID")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Return "Purchase " & Field(pFields, "PurchaseNumber") & " from " & Field(pFields, "SupplierCardID")
        End Function
    End Class

End Namespace
