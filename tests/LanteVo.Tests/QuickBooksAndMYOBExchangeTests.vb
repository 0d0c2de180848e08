' Checks the MYOB and QuickBooks menu transfers in both directions, against XML company files kept
' beside the test company. A second run of a transfer must add nothing. The constructor creates
' both files empty and seeds a time entry, a manual invoice with its payment and the row applying
' it, and a purchase order. Tests click menu items through Click, which gathers every message
' shown. They compare those messages with the other side's records, read through MYOBList or
' QBCompanyFile, or with the company's rows through Rows. MYOBAdd and QBAdd add one record built
' by Fields from name and value pairs. They return the new record's id, so lines can point at
' their header.
Imports System.IO
Imports MYOB
Imports QuickBooks

''' <summary>
''' The QuickBooks and MYOB menus' records beside the lists: time entries, invoices, payments and
''' purchase orders sent to MYOB and brought in from it, time sent to QuickBooks and time and job
''' expenses brought in from it, each once, on a company with a client's time, invoice, payment and
''' purchase order; records a user of the other program entered are written into its file.
''' </summary>
Public Class QuickBooksAndMYOBExchangeTests
    Implements IDisposable

    ''' <summary>
    ''' Derived from the company's own file, so each test's exchange files sit beside its company.
    ''' </summary>
    Private ReadOnly fs_MYOB As String, fs_QB As String

    Public Sub New()
        Dim ls_File As String = TestCompany.Open()
        ' ChangeExtension swaps the company file's extension, so X.db becomes X.MYOB.xml.
        fs_MYOB = Path.ChangeExtension(ls_File, ".MYOB.xml")
        fs_QB = Path.ChangeExtension(ls_File, ".QuickBooks.xml")
        ' Written empty so no records from an earlier run remain in the files.
        File.WriteAllText(fs_MYOB, "")
        File.WriteAllText(fs_QB, "")
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Northwind')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Merger', 'C1')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpBillRate, IsSub, Status) VALUES ('E1', 'Ann', 'Lee', 80, 0, 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub, Status) VALUES ('V1', 'Acme Supply', -1, 'Active')")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable) VALUES ('ACT01', 'Design', -1)")
        Exec("INSERT INTO Expense (ExpID, ExpDescription) VALUES ('EXP01', 'Courier')")
        ' 2.5 hours at rate 80 gives the amount 200 the MYOB slip is expected to carry.
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill) VALUES (?, 'E1', 'P1', 'ACT01', ?, 2.5, 80, 1, 'Draft', -1)",
             Guid.NewGuid(), #3/2/2026#)
        Dim lg As Guid = Guid.NewGuid()
        ' A manual invoice (TransactionManInv -1) of 500 with its one detail line below.
        Exec("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, InvoiceDate, TransactionInvBillAmt, ServiceAmt, TransactionManInv, IsDraft) VALUES (?, '1001', 'C1', 'P1', ?, 500, 500, -1, 0)", lg, #3/3/2026#)
        Exec("INSERT INTO ManInvDetail (TransactionID, ManInvLineNum, ManInvItemID, ManInvDetailDesc, ManInvDetailAmt, ManInvDetailTaxAmt, ManInvDetailTot, ExpFlag) VALUES (?, 1, 'ACT01', 'Design', 500, 0, 500, 0)", lg)
        ' PayMethod '1' is expected to reach MYOB as Check, with 554 as the reference.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef, IsLegacy) VALUES ('1', 'C1', ?, 500, '1', '554', 0)", #3/5/2026#)
        ' The payment applied to the invoice, as the payment screen applies it.
        Exec("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, InvoiceDate, PayID, TransactionInvBillAmt, TransactionManInvPaidToday, IsDraft) VALUES (?, '1001', 'C1', 'P1', ?, '1', 0, 500, 0)", Guid.NewGuid(), #3/3/2026#)
        Exec("INSERT INTO PurchaseOrder (POID, VendorID, PODate) VALUES ('PO-1', 'V1', ?)", #3/4/2026#)
        ' One line of 10 for 45, which MYOB is expected to show at a price of 4.5.
        Exec("INSERT INTO PurchaseOrderDetail (LineID, POID, PODetailDesc, PODetailQty, PODetailAmt) VALUES (?, 'PO-1', 'Paper', 10, 45)", Guid.NewGuid())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
    End Sub

    ''' <summary>Clicks the menu items in turn; gives what the program said.</summary>
    Private Shared Function Click(ByVal ParamArray pa_Keys As String()) As List(Of String)
        ' All the clicks share one Dialogs scope, so the returned list holds the messages of every
        ' click in order.
        Using ld As New Dialogs()
            For Each ls As String In pa_Keys
                Menu(ls)
            Next
            Return ld.Seen
        End Using
    End Function

    ''' <summary>The company's rows a query gives, each as its values joined by "|".</summary>
    Private Shared Function Rows(ByVal ps_Sql As String) As String()
        ' InvariantCulture writes decimals such as 1.5 and 12.5 with a point whatever the
        ' machine's culture.
        Return gf_GetDataTable(ps_Sql, cnGlobal).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ''' <summary>The records of a MYOB list, as "field=value" texts of the fields named.</summary>
    Private Function MYOBList(ByVal ps_List As String, ByVal ParamArray pa_Fields As String()) As String()
        Using lo As MYOBCompanyFile = MYOBCompanyFile.Open(fs_MYOB)
            ' A field the record lacks gives an empty value, so each field keeps its place in the
            ' joined text.
            Return lo.List(ps_List).Select(Function(r) String.Join("|", pa_Fields.Select(Function(f) If(r.Fields.ContainsKey(f), r.Fields(f), "")))).ToArray()
        End Using
    End Function

    ''' <summary>Fields of a record a user of the other program enters: name, value, name, value ….</summary>
    Private Shared Function Fields(ByVal pa As String()) As Dictionary(Of String, String)
        ' Pairs consecutive items as name and value. Integer division drops an odd last item, and
        ' a name given twice makes ToDictionary throw.
        Return Enumerable.Range(0, pa.Length \ 2).ToDictionary(Function(i) pa(2 * i), Function(i) pa(2 * i + 1))
    End Function

    Private Function MYOBAdd(ByVal ps_List As String, ByVal ParamArray pa As String()) As String
        Using lo As MYOBCompanyFile = MYOBCompanyFile.Open(fs_MYOB)
            ' The returned id lets a line name its header, as SaleRecordID and PurchaseRecordID do
            ' below.
            Return CStr(lo.Add(ps_List, Fields(pa)).RecordID)
        End Using
    End Function

    Private Function QBAdd(ByVal ps_Txn As String, ByVal ParamArray pa As String()) As String
        ' Returns the new transaction's ListID so item lines can refer to it through TxnID.
        Using lo As QBCompanyFile = QBCompanyFile.Open(fs_QB, False)
            Return lo.AddTxn(ps_Txn, Fields(pa)).ListID
        End Using
    End Function

    <Fact>
    Public Sub MYOBSendAll_PutsTimeInvoicePaymentAndOrderInMYOBOnce()
        ' Clicked twice: the first pass must add one of each record kind and the second none.
        Dim la_First As List(Of String) = Click("mnuSendToMYOBAll")
        Dim la_Second As List(Of String) = Click("mnuSendToMYOBAll")
        For Each ls As String In {"Time entries", "Invoices", "Payments", "Purchase orders"}
            Assert.Contains("MYOB: " & ls & " sent to MYOB: 1 added.", la_First)
            Assert.Contains("MYOB: " & ls & " sent to MYOB: 0 added.", la_Second)
        Next
        ' Amount 200 is the 2.5 hours at 80; the billable flag is expected as Y.
        Assert.Equal({"E1|C1|P1|ACT01|2026-03-02|2.5|80|200|Y"}, MYOBList("ActivitySlips", "EmployeeCardID", "CustomerCardID", "JobNumber", "ActivityID", "SlipDate", "Units", "Rate", "Amount", "Billable"))
        Dim ls_Sale As String = MYOBList("Sales", "InvoiceNumber", "CustomerCardID", "JobNumber", "SaleDate", "TotalAmount").Single()
        Assert.Equal("1001|C1|P1|2026-03-03|500", ls_Sale)
        Assert.Equal({"ACT01|Design|500"}, MYOBList("SaleLines", "ActivityID", "Description", "Amount"))
        ' The payment names invoice 1001 through the row that applies it to that invoice.
        Assert.Equal({"C1|2026-03-05|500|Check|554|1001"}, MYOBList("CustomerPayments", "CustomerCardID", "PaymentDate", "Amount", "PaymentMethod", "ReferenceNumber", "InvoiceNumber"))
        Assert.Equal({"PO-1|V1|2026-03-04|Order|45"}, MYOBList("Purchases", "PurchaseNumber", "SupplierCardID", "PurchaseDate", "Status", "TotalAmount"))
        Assert.Equal({"Paper|10|4.5|45"}, MYOBList("PurchaseLines", "Description", "Quantity", "Price", "Amount"))
    End Sub

    <Fact>
    Public Sub MYOBGetAll_BringsSlipSalePaymentAndOrderIntoTheirTablesOnce()
        ' Cards, job, activity and item are added first, so the slip, sale and purchase below can
        ' refer to them.
        MYOBAdd("Customers", "CardID", "C9", "CoLastName", "Fabrikam")
        MYOBAdd("Jobs", "JobNumber", "J9", "JobName", "Audit", "CustomerCardID", "C9")
        MYOBAdd("Employees", "CardID", "E9", "FirstName", "Cy", "LastName", "Park")
        MYOBAdd("Suppliers", "CardID", "S9", "CoLastName", "Bolt Parts")
        MYOBAdd("Activities", "ActivityID", "CONS", "ActivityName", "Consulting")
        MYOBAdd("Items", "ItemNumber", "TRVL", "ItemName", "Travel")
        MYOBAdd("ActivitySlips", "EmployeeCardID", "E9", "JobNumber", "J9", "ActivityID", "CONS", "SlipDate", "2026-03-06", "Units", "1.5", "Rate", "120", "Notes", "Review")
        ' The sale's id is kept so both its lines attach to it.
        Dim ls_Sale As String = MYOBAdd("Sales", "InvoiceNumber", "M-1", "CustomerCardID", "C9", "JobNumber", "J9", "SaleDate", "2026-03-07")
        MYOBAdd("SaleLines", "SaleRecordID", ls_Sale, "ActivityID", "CONS", "Description", "Review", "Amount", "180")
        ' An item line of 40 with 4 of tax.
        MYOBAdd("SaleLines", "SaleRecordID", ls_Sale, "ItemNumber", "TRVL", "Description", "Train", "Amount", "40", "TaxAmount", "4")
        MYOBAdd("CustomerPayments", "CustomerCardID", "C9", "PaymentDate", "2026-03-09", "Amount", "224", "PaymentMethod", "EFT", "InvoiceNumber", "M-1")
        ' The purchase is added first, and its id goes to its one line of 4 bolts at 2.5.
        MYOBAdd("PurchaseLines", "PurchaseRecordID", MYOBAdd("Purchases", "PurchaseNumber", "PO-9", "SupplierCardID", "S9", "PurchaseDate", "2026-03-08", "Status", "Order"), "Description", "Bolts", "Quantity", "4", "Price", "2.5")
        ' A purchase with status Bill rather than Order, which must not become a purchase order.
        MYOBAdd("Purchases", "PurchaseNumber", "B-1", "SupplierCardID", "S9", "PurchaseDate", "2026-03-08", "Status", "Bill")

        Dim la_First As List(Of String) = Click("mnuGetFromMYOBAll")
        Dim la_Second As List(Of String) = Click("mnuGetFromMYOBAll")
        For Each ls As String In {"Time entries", "Invoices", "Payments", "Purchase orders"}
            Assert.Contains("MYOB: " & ls & " brought in from MYOB: 1 added.", la_First)
            Assert.Contains("MYOB: " & ls & " brought in from MYOB: 0 added.", la_Second)
        Next
        Assert.Equal({"J9|CONS|1.5|120|Review|-1"}, Rows("SELECT ProjectID, ActivityID, TEHours, TEBillRate, TEDescription, TEBill FROM TimeEntry WHERE EmployeeID = 'E9'"))
        ' M-1 totals 224 = service 180 + expenses 40 + expense tax 4, the last two from the TRVL
        ' item line.
        Assert.Equal({"C9|J9|224|180|40|4|-1"}, Rows("SELECT ClientID, ProjectID, TransactionInvBillAmt, ServiceAmt, ExpAmt, ExpTaxAmt, TransactionManInv FROM TransactionTable WHERE TransactionInvNum = 'M-1' AND PayID IS NULL"))
        ' ACT01 is left out to skip the seeded invoice's line; the TRVL line is expected flagged,
        ' with total 40 + 4 = 44.
        Assert.Equal({"1|CONS|180|0", "2|TRVL|44|-1"}, Rows("SELECT ManInvLineNum, ManInvItemID, ManInvDetailTot, ExpFlag FROM ManInvDetail WHERE ManInvItemID <> 'ACT01' ORDER BY ManInvLineNum"))
        ' The payment takes PayID 2 after the seeded 1. EFT is expected stored as method 8, and
        ' the memo names the invoice.
        Assert.Equal({"C9|224|8|Invoice M-1"}, Rows("SELECT ClientID, PayAmt, PayMethod, PayMemo FROM Payment WHERE PayID = '2'"))
        ' An application row ties payment 2 to M-1 for the full 224.
        Assert.Equal({"M-1|224"}, Rows("SELECT TransactionInvNum, TransactionManInvPaidToday FROM TransactionTable WHERE PayID = '2'"))
        ' The line's amount 10 is 4 at 2.5.
        Assert.Equal({"S9|Bolts|4|10"}, Rows("SELECT VendorID, PODetailDesc, PODetailQty, PODetailAmt FROM PurchaseOrder INNER JOIN PurchaseOrderDetail ON PurchaseOrder.POID = PurchaseOrderDetail.POID WHERE PurchaseOrder.POID = 'PO-9'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM PurchaseOrder WHERE POID = 'B-1'"))
    End Sub

    <Fact>
    Public Sub MYOBTransfers_LeaveOutAndNameRecordsTheOtherSideLacks()
        ' Nothing has been sent to MYOB yet, so the one time entry is held back, and the message
        ' names each missing employee, client, project and activity.
        Dim ls_Sent As String = Click("mnuSendToMYOBTimeEntries").Single()
        Assert.Equal("MYOB: Time entries sent to MYOB: 0 added." & vbCrLf & "Not sent:" & vbCrLf & "Time entry of 2026-03-02 by E1: the employee E1 is not in MYOB (send employees first); " &
                     "the client C1 is not in MYOB (send clients first); the project P1 is not in MYOB (send projects first); the activity ACT01 is not in MYOB (send activity codes first).", ls_Sent)
        ' M-2 names a client the company lacks, and 1001 repeats the seeded invoice's number; both
        ' must be refused.
        MYOBAdd("Sales", "InvoiceNumber", "M-2", "CustomerCardID", "C7", "JobNumber", "P1", "SaleDate", "2026-03-07")
        MYOBAdd("Sales", "InvoiceNumber", "1001", "CustomerCardID", "C1", "JobNumber", "P1", "SaleDate", "2026-03-07")
        Assert.Equal({"MYOB: Invoices brought in from MYOB: 0 added." & vbCrLf & "Not brought in:" & vbCrLf & "Sale M-2: the client C7 is not in VelroVio." & vbCrLf &
                      "Sale 1001: VelroVio has another invoice numbered 1001."}, Click("mnuGetFromMYOBInvoices"))
        ' Still only the seeded invoice; PayID IS NULL leaves out the payment's application row.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM TransactionTable WHERE PayID IS NULL"))
    End Sub

    <Fact>
    Public Sub QuickBooksSendTimeEntries_PutsEachEntryInQuickBooksOnce()
        ' mnuQBSendAll runs before the time entries are sent; its messages are not checked.
        Click("mnuQBSendAll")
        ' Two clicks in one scope: each gives a count message followed by a completion message.
        Dim la As List(Of String) = Click("mnuQBSendTimeEntries", "mnuQBSendTimeEntries")
        Assert.Equal({"QuickBooks: Time entries sent to QuickBooks: 1 added." & vbCrLf, "VelroVio: Send to QB task completed!",
                      "QuickBooks: Time entries sent to QuickBooks: 0 added." & vbCrLf, "VelroVio: Send to QB task completed!"}, la)
        Using lo As QBCompanyFile = QBCompanyFile.Open(fs_QB, False)
            Dim lo_Time As IDictionary(Of String, String) = lo.List("TimeTracking").Single().Fields
            ' The 2.5 hours are expected as the duration PT2H30M.
            Assert.Equal("2026-03-02|E1|P1|ACT01|PT2H30M|Billable|Draft", String.Join("|", {"TxnDate", "EntityRef", "CustomerRef", "ItemServiceRef", "Duration", "BillableStatus", "Notes"}.Select(Function(f) lo_Time(f))))
        End Using
    End Sub

    <Fact>
    Public Sub QuickBooksGetTimeAndJobExpenses_BringsThemInOnceWithTheProgramsRates()
        Click("mnuQBSendAll")
        ' Entered as NotBillable; it is expected to come in with TEBill 0 and E1's own rate 80.
        QBAdd("TimeTracking", "TxnDate", "2026-03-10", "EntityRef", "E1", "CustomerRef", "P1", "ItemServiceRef", "ACT01", "Duration", "PT1H30M", "BillableStatus", "NotBillable", "Notes", "Call")
        Dim ls_Bill As String = QBAdd("Bill", "VendorRef", "V1", "TxnDate", "2026-03-11", "RefNumber", "B-7")
        QBAdd("ItemLine", "TxnID", ls_Bill, "ItemRef", "EXP01", "Desc", "Courier", "Quantity", "2", "Cost", "12.5", "Amount", "25", "CustomerRef", "P1")
        ' A second line with no customer reference; only the line for P1 is expected in
        ' ExpenseLog.
        QBAdd("ItemLine", "TxnID", ls_Bill, "ItemRef", "EXP01", "Desc", "Office", "Amount", "9")

        Dim la As List(Of String) = Click("mnuQBGetFTimeEntries", "mnuQBGetFJobExp", "mnuQBGetFTimeEntries", "mnuQBGetFJobExp")
        ' Only messages starting with "QuickBooks:" are compared, after Substring(12) cuts that
        ' prefix and its following space and Trim tidies the rest.
        Assert.Equal({"Time entries brought in from QuickBooks: 1 added.", "Job expenses brought in from QuickBooks: 1 added.",
                      "Time entries brought in from QuickBooks: 0 added.", "Job expenses brought in from QuickBooks: 0 added."},
                     la.Where(Function(s) s.StartsWith("QuickBooks:")).Select(Function(s) s.Substring(12).Trim()))
        Assert.Equal({"E1|P1|ACT01|1.5|80|0|Call"}, Rows("SELECT EmployeeID, ProjectID, ActivityID, TEHours, TEBillRate, TEBill, TEDescription FROM TimeEntry WHERE QBLinkID IS NOT NULL"))
        ' V1, the bill's vendor, is stored as EmployeeID, and quantity 2 at 12.5 gives the charge
        ' 25.
        Assert.Equal({"V1|P1|EXP01|2|12.5|25|-1|Courier"}, Rows("SELECT EmployeeID, ProjectID, ExpID, ElUnits, ELCost, ELChgAmt, ELBillable, ELDescription FROM ExpenseLog"))
    End Sub

End Class
