/*
 * Exercises each Sage 50 exchange both ways against a test company seeded with one client,
 * project, activity, expense item, employee and vendor. Each test sets up records on one side and
 * runs the module's send or get calls through Run for record types named by string. It compares
 * the messages shown, then checks the other side: Sage through Fields, the company database
 * through Count. Running a type twice checks that an exchanged record is not added again, while a
 * refused record is named on every run. The module's Connection is static, so it is set in the
 * constructor and cleared in Dispose.
 */
using System;
using System.Data;
using System.Linq;
using BQPTIntegration2013;
using PeachtreeAccounting;
using Xunit;

namespace Parts.Tests
{
    /// <summary>
    /// The Sage 50 menu's records beside the lists (employees and vendors, time and expenses,
    /// invoices, payments, vendor bills and purchase orders), sent to the Sage company and
    /// brought in from records a Sage user entered there.
    /// </summary>
    [Collection("Windows")]
    public class SageExchangeTests : IDisposable
    {
        /// <summary>
        /// Every message the exchange shows starts with this caption.
        /// </summary>
        private const string Caption = "VelroVio <--> Sage 50: ";
        private static readonly string NL = Environment.NewLine;
        /// <summary>
        /// A fresh company per test, because xUnit builds a new instance of the class for each
        /// test.
        /// </summary>
        private readonly TestCompany co = new TestCompany();
        /// <summary>
        /// 2 March 2026, which appears in the Sage records as 03/02/2026, month first.
        /// </summary>
        private readonly DateTime day = new DateTime(2026, 3, 2);

        public SageExchangeTests()
        {
            co.Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Northwind')");
            co.Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Merger', 'C1')");
            co.Exec("INSERT INTO Activity (ActivityID, ActivityDescription) VALUES ('ACT01', 'Design')");
            co.Exec("INSERT INTO Expense (ExpID, ExpDescription) VALUES ('EXP01', 'Copies')");
            co.Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E1', 'Ann', 'Lee', 0)");
            // Vendors share the Employee table and are told apart by IsSub = -1, so V1 is the
            // vendor and E1 the employee.
            co.Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Acme Supply', -1)");
            // Static and shared by all calls of the module; the "Windows" collection keeps these
            // tests from running in parallel with one another.
            BQPTIntegrationModule.Connection = co.Conn;
        }

        public void Dispose()
        {
            // Cleared before disposing, so no later test reaches a closed connection.
            BQPTIntegrationModule.Connection = null;
            co.Dispose();
        }

        /// <summary>Runs the menu's calls one after the other; gives the messages they showed.</summary>
        private static string[] Run(Func<string, bool> pCall, string[] pTypes)
        {
            using (var dialogs = new Dialogs())
            {
                // Each call is expected to return false, whether or not it refused records.
                foreach (string type in pTypes) Assert.False(pCall(type));
                // Only the messages shown while the dialogs object was alive are returned, in the
                // order shown.
                return dialogs.Seen.ToArray();
            }
        }

        private static string[] Send(params string[] pTypes) => Run(BQPTIntegrationModule.SendDataToPT, pTypes);
        private static string[] Get(params string[] pTypes) => Run(BQPTIntegrationModule.GetDataFromPT, pTypes);
        /// <summary>
        /// Sends the lists that time, expense, invoice, payment and bill records refer to, so that
        /// Sage has them first; its messages are dropped.
        /// </summary>
        private static void SendLists() => Send("Client", "Project", "Activity", "ExpenseItems", "Employee", "Vendor");

        /// <summary>
        /// Every access opens the Sage company again from the file the connection names, so each
        /// read sees what the last call wrote.
        /// </summary>
        private Company Sage => Company.OpenCompany(clsSageList.CompanyFile(co.Conn));
        /// <summary>
        /// Turns each Sage record of a kind into the named columns F0, F1… joined by "|", in record
        /// order, so a whole record compares as one string.
        /// </summary>
        private string[] Fields(PeachwIEObj pKind, params int[] pFields) => Sage.Records(pKind).Rows.Cast<DataRow>().Select(r => string.Join("|", pFields.Select(f => r["F" + f]))).ToArray();

        /// <summary>
        /// Appends the FROM/WHERE text to SELECT COUNT(*) and binds the values to its "?"
        /// placeholders in order.
        /// </summary>
        private int Count(string pFromWhere, params object[] pValues) => Convert.ToInt32(co.Scalar("SELECT COUNT(*) FROM " + pFromWhere, pValues));

        /// <summary>Records a Sage user enters: lines of the fields named.</summary>
        private void Enter(PeachwIEObj pKind, short[] pFields, params string[][] pLines) => BQPTMain.ff_Import(Sage, pKind, pFields, pLines);

        [Fact]
        public void SendEmployeesAndVendors_AddsEachOnceAndLinksTheOneSageHas()
        {
            co.Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E2', 'Bo', 'Ray', 0)");
            // E2 exists in Sage before the send, so sending finds it by ID and links it rather
            // than adding it.
            Enter(PeachwIEObj.peachwIEObjEmployees, new short[] { 0, 1, 3 }, new[] { "E2", "Bo", "Ray" });
            // First run: E1 added and E2 linked, V1 added; second run: nothing added or linked,
            // since each now has its link.
            Assert.Equal(new[] { Caption + "Employees sent to Sage 50: 1 added, 1 linked to records of the same ID.", Caption + "Vendors sent to Sage 50: 1 added, 0 linked to records of the same ID.",
                Caption + "Employees sent to Sage 50: 0 added, 0 linked to records of the same ID.", Caption + "Vendors sent to Sage 50: 0 added, 0 linked to records of the same ID." },
                Send("Employee", "Vendor", "Employee", "Vendor"));
            // E2 comes first because it was entered before the send added E1.
            Assert.Equal(new[] { "E2|Bo|Ray", "E1|Ann|Lee" }, Fields(PeachwIEObj.peachwIEObjEmployees, 0, 1, 3));
            Assert.Equal(new[] { "V1|Acme Supply" }, Fields(PeachwIEObj.peachwIEObjVendors, 0, 1));
            // Each row of the Employee table, vendor included, now carries a Sage link.
            Assert.Equal(0, Count("Employee WHERE PTLinkID IS NULL"));
        }

        [Fact]
        public void GetEmployeesAndVendors_AddsThemToTheirListsOnceAndRefusesAnIDInUse()
        {
            Enter(PeachwIEObj.peachwIEObjEmployees, new short[] { 0, 1, 2, 3, 4 }, new[] { "E5", "Cy", "J", "Park", "cy@example.com" });
            // E1 is already used by the employee Ann Lee, so the vendor E1 from Sage is refused
            // while V5 comes in.
            Enter(PeachwIEObj.peachwIEObjVendors, new short[] { 0, 1 }, new[] { "V5", "Bolt Parts" }, new[] { "E1", "Lee Consulting" });
            string refused = NL + "Not brought in:" + NL + "Vendor E1: VelroVio has another record under E1.";
            Assert.Equal(new[] { Caption + "Employees brought in from Sage 50: 1 added, 0 linked to records of the same ID.", Caption + "Vendors brought in from Sage 50: 1 added, 0 linked to records of the same ID." + refused,
                Caption + "Vendors brought in from Sage 50: 0 added, 0 linked to records of the same ID." + refused }, Get("Employee", "Vendor", "Vendor"));
            Assert.Equal(1, Count("Employee WHERE EmployeeID = 'E5' AND EmpFName = 'Cy' AND EmpLName = 'Park' AND IsSub = 0 AND Status = 'Active'"));
            // A vendor brought in is stored in the Employee table with IsSub = -1, beside the
            // employees.
            Assert.Equal(1, Count("Employee WHERE EmployeeID = 'V5' AND EmpCompany = 'Bolt Parts' AND IsSub = -1 AND Status = 'Active'"));
        }

        [Fact]
        public void SendTimeAndExpenses_SendsEachEntryOnceAndNamesTheRecordsSageLacks()
        {
            co.Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, TEDescription, TEBill) VALUES (?, ?, 'P1', 'ACT01', ?, 2.5, 80, 'Survey', -1)", Guid.NewGuid(), "E1", day);
            // E9 and ACT09 are in none of the lists sent, so this entry is refused with both
            // reasons joined by "; ".
            co.Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, TEDescription, TEBill) VALUES (?, ?, 'P1', 'ACT09', ?, 1, 80, 'Visit', 0)", Guid.NewGuid(), "E9", day);
            co.Exec("INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ElUnits, ELCost, ELMarkup, ELChgAmt, ELDescription, ELBillable) VALUES (?, 'E1', 'P1', 'EXP01', ?, 3, 10, 20, 36, 'Prints', -1)", Guid.NewGuid(), day);
            SendLists();
            string refused = NL + "Not sent:" + NL + "Time entry of 03/02/2026 by E9: the employee E9 is not in Sage 50 (send employees first); the activity ACT09 is not in Sage 50 (send activities first).";
            Assert.Equal(new[] { Caption + "Time entries sent to Sage 50: 1 added." + refused, Caption + "Expenses sent to Sage 50: 1 added.",
                Caption + "Time entries sent to Sage 50: 0 added." + refused, Caption + "Expenses sent to Sage 50: 0 added." }, Send("TE", "EL", "TE", "EL"));
            // Charge 2.5 h × 80 = 200; TEBill -1 turns into "Billable".
            Assert.Equal(new[] { "E1|03/02/2026|C1|P1|ACT01|2.5|80|200|Survey|Billable" }, Fields(PeachwIEObj.peachwIEObjTimeTickets, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9));
            // 3 units at cost 10 with 20 % markup give unit price 12 and charge 3 × 12 = 36.
            Assert.Equal(new[] { "E1|EXP01|3|12|36" }, Fields(PeachwIEObj.peachwIEObjExpenseTickets, 0, 4, 5, 6, 7));
        }

        [Fact]
        public void GetTimeAndExpenses_AddsTicketsToTheTimeCardAndExpenseLogOnceAndNamesTheProjectNotKnown()
        {
            SendLists();
            short[] fields = { 0, 1, 2, 3, 4, 5, 6, 7, 8, 9 };
            // P77 is not a project of the company, so the second ticket is refused while the first
            // comes in.
            Enter(PeachwIEObj.peachwIEObjTimeTickets, fields, new[] { "E1", "03/04/2026", "C1", "P1", "ACT01", "1.5", "90", "135", "Review", "Billable" },
                new[] { "E1", "03/04/2026", "C1", "P77", "ACT01", "1", "90", "90", "Call", "Billable" });
            Enter(PeachwIEObj.peachwIEObjExpenseTickets, fields, new[] { "E1", "03/05/2026", "C1", "P1", "EXP01", "2", "7.5", "15", "Taxi", "Non-billable" });
            string refused = NL + "Not brought in:" + NL + "Time ticket of 03/04/2026 by E1: the project P77 is not in VelroVio.";
            Assert.Equal(new[] { Caption + "Time entries brought in from Sage 50: 1 added." + refused, Caption + "Expenses brought in from Sage 50: 1 added.",
                Caption + "Time entries brought in from Sage 50: 0 added." + refused }, Get("TE", "EL", "TE"));
            // The project name Merger is looked up from P1, and "Billable" becomes TEBill -1.
            Assert.Equal(1, Count("TimeEntry WHERE TEDate = ? AND EmployeeID = 'E1' AND ActivityID = 'ACT01' AND ProjectName = 'Merger' AND TEHours = 1.5 AND TEBillRate = 90 AND TEBill = -1", new DateTime(2026, 3, 4)));
            // "Non-billable" becomes ELBillable 0; the charge 15 is kept as 2 × 7.5.
            Assert.Equal(1, Count("ExpenseLog WHERE ELDate = ? AND ProjectID = 'P1' AND ExpID = 'EXP01' AND ElUnits = 2 AND ELCost = 7.5 AND ELChgAmt = 15 AND ELBillable = 0", new DateTime(2026, 3, 5)));
        }

        [Fact]
        public void GetInvoices_AddsAManualInvoiceWithItsLinesOnceAndNamesTheClientNotKnown()
        {
            SendLists();
            // Rows of one invoice number form one invoice; amounts are negative on the Sage side,
            // and 2002 names the client C9, which the company lacks.
            Enter(PeachwIEObj.peachwIEObjTransaction, new short[] { 0, 2, 3, 32, 37, 38, 42, 46 }, new[] { "C1", "2001", "03/06/2026", "2", "ACT01", "Design", "-300", "P1" },
                new[] { "C1", "2001", "03/06/2026", "2", "EXP01", "Copies", "-45", "P1" }, new[] { "C9", "2002", "03/06/2026", "1", "ACT01", "Design", "-10", "P1" });
            string refused = NL + "Not brought in:" + NL + "Invoice 2002: the client C9 is not in VelroVio.";
            Assert.Equal(new[] { Caption + "Invoices brought in from Sage 50: 1 added." + refused, Caption + "Invoices brought in from Sage 50: 0 added." + refused }, Get("Invoice", "Invoice"));
            // The two lines of 2001 turn positive: service 300 from ACT01, expense 45 from EXP01,
            // total 345, stored as a final manual invoice.
            object id = co.Scalar("SELECT TransactionID FROM TransactionTable WHERE TransactionInvNum = '2001' AND ClientID = 'C1' AND ProjectID = 'P1' AND InvoiceDate = ? AND ServiceAmt = 300 AND ExpAmt = 45 AND TransactionInvBillAmt = 345 AND TransactionManInv = -1 AND IsDraft = 0", new DateTime(2026, 3, 6));
            // Lines are numbered in entry order, and only the EXP01 line is flagged as an expense.
            Assert.Equal(2, Count("ManInvDetail WHERE TransactionID = ? AND ((ManInvLineNum = 1 AND ManInvItemID = 'ACT01' AND ManInvDetailAmt = 300 AND ExpFlag = 0) OR (ManInvLineNum = 2 AND ManInvItemID = 'EXP01' AND ManInvDetailAmt = 45 AND ExpFlag = -1))", id));
        }

        [Fact]
        public void SendPayments_NeedsTheCashAccountThenSendsEachPaymentOnce()
        {
            co.Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef) VALUES ('1', 'C1', ?, 236, '1', '5521')", day);
            SendLists();
            // With no cash account set, the send stops with a single message and adds nothing.
            Assert.StartsWith(Caption + "There are no default Accounts specified in Sage 50 for payments.", Send("Payment").Single());
            // The cash account used for each payment sent.
            co.Setting("PEACHT__PAY_CASH", "10200");
            Assert.Equal(new[] { Caption + "Payments sent to Sage 50: 1 added.", Caption + "Payments sent to Sage 50: 0 added." }, Send("Payment", "Payment"));
            // PayMethod '1' is sent as "Check", and 10200 is the cash account set above.
            Assert.Equal(new[] { "C1|5521|03/02/2026|Check|10200|236" }, Fields(PeachwIEObj.peachwIEObjCashReceipts, 0, 1, 2, 3, 4, 5));
        }

        [Fact]
        public void GetPayments_AddsTheReceiptUnderTheNextPaymentNumberOnce()
        {
            // The highest PayID already in use is 7, so the receipt brought in is expected as 8.
            co.Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('7', 'C1', ?, 10, '2')", day);
            co.Exec("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, TransactionInvBillAmt) VALUES (?, '2001', 'C1', 500)", Guid.NewGuid());
            SendLists();
            // Field 6 names invoice 2001, which goes into the payment memo.
            Enter(PeachwIEObj.peachwIEObjCashReceipts, new short[] { 0, 1, 2, 3, 5, 6 }, new[] { "C1", "8890", "03/07/2026", "Wire Transfer", "500", "2001" });
            Assert.Equal(new[] { Caption + "Payments brought in from Sage 50: 1 added.", Caption + "Payments brought in from Sage 50: 0 added." }, Get("Payment", "Payment"));
            // "Wire Transfer" is stored as PayMethod '14'.
            Assert.Equal(1, Count("Payment WHERE PayID = '8' AND ClientID = 'C1' AND PayDate = ? AND PayAmt = 500 AND PayMethod = '14' AND PayRef = '8890' AND PayMemo = 'Invoice 2001'", new DateTime(2026, 3, 7)));
        }

        [Fact]
        public void SendBillsAndOrders_NeedTheirAccountsThenSendEachOnceWithItsLines()
        {
            // The due date is 30 days after 2 March, so 1 April 2026.
            co.Exec("INSERT INTO VendorBill (BillID, VendorID, BillNumber, BillDate, BillDueDate, BillAmount) VALUES (?, 'V1', 'B-17', ?, ?, 420)", Guid.NewGuid(), day, day.AddDays(30));
            co.Exec("INSERT INTO PurchaseOrder (POID, VendorID, PODate) VALUES ('PO1', 'V1', ?)", day);
            co.Exec("INSERT INTO PurchaseOrderDetail (LineID, POID, PODetailDesc, PODetailQty, PODetailAmt) VALUES (?, 'PO1', 'Paper', 10, 50)", Guid.NewGuid());
            co.Exec("INSERT INTO PurchaseOrderDetail (LineID, POID, PODetailDesc, PODetailQty, PODetailAmt) VALUES (?, 'PO1', 'Toner', 2, 180)", Guid.NewGuid());
            SendLists();
            // Purchase orders need the accounts set next, so without them this send stops with one
            // message.
            Assert.StartsWith(Caption + "There are no default Accounts specified in Sage 50 for purchase orders.", Send("PO").Single());
            co.Setting("PEACHT__VB_AP", "20000");
            co.Setting("PEACHT__VB_GLEXPENSE", "60000");
            Assert.Equal(new[] { Caption + "Vendor bills sent to Sage 50: 1 added.", Caption + "Purchase orders sent to Sage 50: 1 added, 0 linked to records of the same ID.",
                Caption + "Vendor bills sent to Sage 50: 0 added.", Caption + "Purchase orders sent to Sage 50: 0 added, 0 linked to records of the same ID." }, Send("VB", "PO", "VB", "PO"));
            // The bill keeps its number and amount and takes the payables and expense accounts
            // from the settings.
            Assert.Equal(new[] { "V1|B-17|04/01/2026|20000|60000|420" }, Fields(PeachwIEObj.peachwIEObjPurchases, 0, 1, 3, 4, 5, 6));
            // Each order line becomes one Sage row: the unit price comes from amount ÷ quantity,
            // 50 / 10 = 5 and 180 / 2 = 90.
            Assert.Equal(new[] { "V1|PO1|2|Paper|10|5|50", "V1|PO1|2|Toner|2|90|180" }, Fields(PeachwIEObj.peachwIEObjPurchaseOrders, 0, 1, 32, 4, 5, 6, 7));
            // Both lines carry one GUID, so PO1 reaches Sage as a single order.
            Assert.Single(Sage.Records(PeachwIEObj.peachwIEObjPurchaseOrders).Rows.Cast<DataRow>().Select(r => r["GUID"]).Distinct());
        }

        [Fact]
        public void GetBillsAndOrders_AddsThemToTheirScreensOnceAndNamesTheVendorNotKnown()
        {
            // Gives the company the two accounts that the two bill lines name.
            co.Exec("INSERT INTO AccountList (AccountID, AccountName) VALUES ('60000', 'Supplies'), ('61000', 'Postage')");
            SendLists();
            // Two rows with the same vendor and number make one bill of two lines.
            Enter(PeachwIEObj.peachwIEObjPurchases, new short[] { 0, 1, 2, 3, 32, 5, 6 }, new[] { "V1", "INV-9", "03/08/2026", "04/07/2026", "2", "60000", "100" },
                new[] { "V1", "INV-9", "03/08/2026", "04/07/2026", "2", "61000", "25.5" });
            Enter(PeachwIEObj.peachwIEObjPurchaseOrders, new short[] { 0, 1, 2, 32, 4, 5, 7 }, new[] { "V1", "PO7", "03/09/2026", "1", "Chairs", "4", "600" },
                new[] { "V9", "PO8", "03/09/2026", "1", "Desk", "1", "300" });
            // PO8 goes to V9, which the company does not know, so it is refused on every run.
            string refused = NL + "Not brought in:" + NL + "Purchase order PO8 to V9: the vendor V9 is not in VelroVio.";
            Assert.Equal(new[] { Caption + "Vendor bills brought in from Sage 50: 1 added.", Caption + "Purchase orders brought in from Sage 50: 1 added, 0 linked to records of the same ID." + refused,
                Caption + "Vendor bills brought in from Sage 50: 0 added.", Caption + "Purchase orders brought in from Sage 50: 0 added, 0 linked to records of the same ID." + refused }, Get("VB", "PO", "VB", "PO"));
            // The bill amount is the sum of its lines, 100 + 25.5 = 125.5.
            Assert.Equal(1, Count("VendorBill WHERE VendorID = 'V1' AND BillNumber = 'INV-9' AND BillDate = ? AND BillDueDate = ? AND BillAmount = 125.5", new DateTime(2026, 3, 8), new DateTime(2026, 4, 7)));
            Assert.Equal(1, Count("PurchaseOrder WHERE POID = 'PO7' AND VendorID = 'V1' AND PODate = ?", new DateTime(2026, 3, 9)));
            Assert.Equal(1, Count("PurchaseOrderDetail WHERE POID = 'PO7' AND PODetailDesc = 'Chairs' AND PODetailQty = 4 AND PODetailAmt = 600"));
        }
    }
}
