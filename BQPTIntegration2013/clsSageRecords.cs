using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.Linq;
using PeachtreeAccounting;

namespace BQPTIntegration2013
{
    /// <summary>
    /// The company's records that Sage 50 keeps as records or transactions of its own: employees,
    /// vendors, time and expense tickets, invoices (brought in; clsBQInvoice sends them), cash
    /// receipts, purchases (vendor bills) and purchase orders. Each record sent or brought in keeps
    /// the GUID of its Sage record in PTLinkID, so that nothing goes twice. A record whose client,
    /// project, employee, vendor or item the other side lacks is left out and named in the result.
    /// Each kind lists its Sage fields (number: value).
    /// </summary>
    public abstract class clsSageRecords
    {
        /// <summary>A list both sides keep: its Sage kind, and the company's table, key and rows of it.</summary>
        protected sealed class Ref
        {
            public readonly PeachwIEObj Kind;
            public readonly string Table, Key, Where, Name;

            public Ref(PeachwIEObj pKind, string pTable, string pKey, string pWhere, string pName)
            {
                Kind = pKind; Table = pTable; Key = pKey; Where = pWhere; Name = pName;
            }
        }

        protected static readonly Ref Client = new Ref(PeachwIEObj.peachwIEObjCustomers, "Client", "ClientID", "", "client"),
            Project = new Ref(PeachwIEObj.peachwIEObjJobs, "Project", "ProjectID", "", "project"),
            Employee = new Ref(PeachwIEObj.peachwIEObjEmployees, "Employee", "EmployeeID", " AND (IsSub = 0 OR IsSub IS NULL)", "employee"),
            Vendor = new Ref(PeachwIEObj.peachwIEObjVendors, "Employee", "EmployeeID", " AND IsSub = -1", "vendor"),
            Activity = new Ref(PeachwIEObj.peachwIEObjItems, "Activity", "ActivityID", "", "activity"),
            ExpenseItem = new Ref(PeachwIEObj.peachwIEObjItems, "Expense", "ExpID", "", "expense item");

        public readonly string Caption;
        protected readonly string Table, Key;
        protected readonly PeachwIEObj Kind;
        /// <summary>The Sage fields a line holds, in the order of its values; field 32 holds the transaction's number of lines.</summary>
        protected readonly short[] Fields;
        /// <summary>The company's rows of the kind (" AND …").</summary>
        protected string Where = "";
        /// <summary>The ID both sides give a record (company column, Sage field): one of the same ID is linked, not added. Null when none.</summary>
        protected string SameColumn;
        protected short SameField;
        /// <summary>The change stamp (GENERAL setting) that makes the open screens read the records again.</summary>
        protected string Stamp;

        /// <summary>The program's posting of a vendor bill brought in (its VendorBill row, its lines: AccountID, Amount, Memo) to payables, as its Vendor Bills screen posts one.</summary>
        public static Func<DataRow, DataTable, decimal> PostBill;
        /// <summary>The program's applying of a payment brought in to the invoice it pays (connection, PayID, invoice number, amount, date), as Receive Payments applies one.</summary>
        public static Action<OleDbConnection, string, string, decimal, DateTime> ApplyPayment;

        protected OleDbConnection Conn;
        private Company company;
        private readonly Dictionary<PeachwIEObj, DataTable> sage = new Dictionary<PeachwIEObj, DataTable>();

        protected clsSageRecords(string pCaption, string pTable, string pKey, PeachwIEObj pKind, params short[] pFields)
        {
            Caption = pCaption; Table = pTable; Key = pKey; Kind = pKind; Fields = pFields;
        }

        /// <summary>The kind a type of the Sage 50 menu names ("Employee", "Vendor", "TE", "EL", "Invoice", "Payment", "VB", "PO"); null for the others.</summary>
        public static clsSageRecords Find(string pType)
        {
            switch ((pType ?? "").ToUpperInvariant())
            {
                case "EMPLOYEE": return new clsSagePeople(false);
                case "VENDOR": return new clsSagePeople(true);
                case "TE": return new clsSageTickets(false);
                case "EL": return new clsSageTickets(true);
                case "INVOICE": return new clsSageInvoices();
                case "PAYMENT": return new clsSagePayments();
                case "VB": return new clsSageBills();
                case "PO": return new clsSageOrders();
            }
            return null;
        }

        /// <summary>The company's records not sent yet.</summary>
        protected abstract string Unsent { get; }
        /// <summary>Adds the record's lines for Sage, or the reasons it can't go.</summary>
        protected abstract void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy);
        /// <summary>Adds the Sage record (its lines) to the company, linked to pGUID, or gives the reasons it can't come.</summary>
        protected abstract void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy);
        protected abstract string Describe(DataRow pRow);
        protected abstract string DescribeSage(DataRow pLine);
        /// <summary>What must be set before the kind can be sent; null when nothing.</summary>
        protected virtual string Needs() { return null; }

        /// <summary>Sends the records not sent yet; gives what was done.</summary>
        public string Send(OleDbConnection pConn, object pApplication)
        {
            Begin(pConn, pApplication);
            string need = Needs();
            if (need != null) return need;
            var lines = new List<string[]>();
            var keys = new List<object>();
            var left = new List<string>();
            HashSet<string> taken = Linked();
            int linked = 0, countAt = Array.IndexOf(Fields, (short)32);
            foreach (DataRow row in Query(Unsent).Rows)
            {
                DataRow same = SameColumn == null ? null : Sage(Kind).Rows.Cast<DataRow>().FirstOrDefault(r => !taken.Contains(clsSageList.ff_GUID(r["GUID"])) && ff_Same(F(r, SameField), row[SameColumn]));
                if (same != null)
                {
                    taken.Add(clsSageList.ff_GUID(same["GUID"]));
                    Link(row[Key], same["GUID"]);
                    linked++;
                    continue;
                }
                var own = new List<string[]>();
                var why = new List<string>();
                ToSage(row, own, why);
                if (why.Count > 0) { left.Add(Describe(row) + ": " + string.Join("; ", why) + "."); continue; }
                if (countAt >= 0) foreach (string[] line in own) line[countAt] = own.Count.ToString();
                lines.AddRange(own);
                keys.Add(row[Key]);
            }
            string[] guids = BQPTMain.ff_Import(pApplication, Kind, Fields, lines.ToArray());
            for (int i = 0; i < guids.Length; i++) Link(keys[i], guids[i]);
            ff_Stamp(guids.Length + linked);
            return ff_Result(" sent to Sage 50: ", guids.Length, linked, left, "Not sent");
        }

        /// <summary>Brings in Sage's records that no record of the company is linked to; gives what was done.</summary>
        public string Receive(OleDbConnection pConn, object pApplication)
        {
            Begin(pConn, pApplication);
            HashSet<string> taken = Linked();
            int added = 0, linked = 0;
            var left = new List<string>();
            foreach (IGrouping<string, DataRow> record in Sage(Kind).Rows.Cast<DataRow>().GroupBy(r => clsSageList.ff_GUID(r["GUID"])).Where(g => !taken.Contains(g.Key)))
            {
                DataRow[] lines = record.ToArray();
                var why = new List<string>();
                if (SameColumn != null)
                {
                    string id = F(lines[0], SameField);
                    if (id == "") why.Add("it has no ID");
                    else if (Query("SELECT " + Key + " FROM " + Table + " WHERE " + SameColumn + " = ? AND PTLinkID IS NULL" + Where, id).Rows.Count > 0)
                    {
                        Link(id, record.Key);
                        linked++;
                        continue;
                    }
                    else if (Query("SELECT " + Key + " FROM " + Table + " WHERE " + SameColumn + " = ?", id).Rows.Count > 0)
                        why.Add("VelroVio has another record under " + id);
                }
                if (why.Count == 0) FromSage(new Guid(record.Key), lines, why);
                if (why.Count > 0) left.Add(DescribeSage(lines[0]) + ": " + string.Join("; ", why) + ".");
                else added++;
            }
            ff_Stamp(added + linked);
            return ff_Result(" brought in from Sage 50: ", added, linked, left, "Not brought in");
        }

        /// <summary>Stamps the change when records were linked or added, so that open screens read them again.</summary>
        private void ff_Stamp(int pChanged)
        {
            if (pChanged > 0) clsSageList.WriteStamp(Conn, Stamp);
        }

        private void Begin(OleDbConnection pConn, object pApplication)
        {
            Conn = pConn;
            company = (Company)pApplication;
            sage.Clear();
        }

        private string ff_Result(string pDone, int pAdded, int pLinked, List<string> pLeft, string pNot)
        {
            string result = Caption + pDone + pAdded + " added" + (SameColumn == null ? "" : ", " + pLinked + " linked to records of the same ID") + ".";
            return pLeft.Count == 0 ? result : result + Environment.NewLine + pNot + ":" + Environment.NewLine + string.Join(Environment.NewLine, pLeft);
        }

        /// <summary>Sage's records (per line for transactions) of a kind: "GUID" and F&lt;field&gt;.</summary>
        protected DataTable Sage(PeachwIEObj pKind)
        {
            DataTable table;
            if (!sage.TryGetValue(pKind, out table)) sage[pKind] = table = company.Records(pKind);
            return table;
        }

        /// <summary>A field of a Sage line ("" when Sage holds none).</summary>
        protected static string F(DataRow pLine, int pField)
        {
            return pLine.Table.Columns.Contains("F" + pField) ? (pLine["F" + pField] + "").Trim() : "";
        }

        private static bool ff_Same(object pA, object pB)
        {
            return string.Equals((pA + "").Trim(), (pB + "").Trim(), StringComparison.OrdinalIgnoreCase);
        }

        private HashSet<string> Linked()
        {
            return new HashSet<string>(Query("SELECT PTLinkID FROM " + Table + " WHERE PTLinkID IS NOT NULL").Rows.Cast<DataRow>().Select(r => clsSageList.ff_GUID(r[0])));
        }

        private void Link(object pKey, object pGUID)
        {
            Exec("UPDATE " + Table + " SET PTLinkID = ? WHERE " + Key + " = ?", new Guid(clsSageList.ff_GUID(pGUID)), pKey);
        }

        /// <summary>The Sage record of the company's record (by its link, else of the same ID); null, with a reason, when Sage has none.</summary>
        protected DataRow SageRecord(Ref pRef, object pID, List<string> pWhy)
        {
            string id = (pID + "").Trim();
            string link = clsSageList.ff_GUID(Scalar("SELECT PTLinkID FROM " + pRef.Table + " WHERE " + pRef.Key + " = ?" + pRef.Where, id));
            IEnumerable<DataRow> records = Sage(pRef.Kind).Rows.Cast<DataRow>();
            DataRow record = records.FirstOrDefault(r => link != "" && clsSageList.ff_GUID(r["GUID"]) == link) ?? records.FirstOrDefault(r => id != "" && ff_Same(F(r, 0), id));
            if (record == null) pWhy.Add(id == "" ? "it has no " + pRef.Name : "the " + pRef.Name + " " + id + " is not in Sage 50 (send " + (pRef.Name.EndsWith("y") ? pRef.Name.TrimEnd('y') + "ies" : pRef.Name + "s") + " first)");
            return record;
        }

        /// <summary>The Sage ID of the company's record; "" with a reason when Sage has none.</summary>
        protected string SageID(Ref pRef, object pID, List<string> pWhy)
        {
            DataRow record = SageRecord(pRef, pID, pWhy);
            return record == null ? "" : F(record, 0);
        }

        /// <summary>The company's record that the Sage ID stands for (linked to it, else of the same ID); null, with a reason when pWhy is given, when there is none.</summary>
        protected string ProgramID(Ref pRef, string pSageID, List<string> pWhy)
        {
            DataRow record = Sage(pRef.Kind).Rows.Cast<DataRow>().FirstOrDefault(r => pSageID != "" && ff_Same(F(r, 0), pSageID));
            string id = record == null ? "" : Scalar("SELECT " + pRef.Key + " FROM " + pRef.Table + " WHERE PTLinkID = ?" + pRef.Where, new Guid(clsSageList.ff_GUID(record["GUID"])));
            if (id == "" && pSageID != "") id = Scalar("SELECT " + pRef.Key + " FROM " + pRef.Table + " WHERE " + pRef.Key + " = ?" + pRef.Where, pSageID);
            if (id != "") return id;
            pWhy?.Add(pSageID == "" ? "it has no " + pRef.Name : "the " + pRef.Name + " " + pSageID + " is not in VelroVio");
            return null;
        }

        protected string Setting(string pKey)
        {
            return GlbProc.gf_GetSettings("PEACHT", pKey, ref Conn, "");
        }

        /// <summary>The message that accounts must be set first, as the invoice transfer gives it; null when they are set.</summary>
        protected string NeedsAccounts(string pWhat, params string[] pSettings)
        {
            if (pSettings.All(s => Setting(s) != "")) return null;
            return "There are no default Accounts specified in Sage 50 for " + pWhat + "." + Environment.NewLine
                + "Please Set these  accounts in Sync. Setting in order to transfer " + pWhat + " from VelroVio to Sage 50";
        }

        protected static string Date(object pValue)
        {
            return pValue is DateTime ? ((DateTime)pValue).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture) : "";
        }

        protected static object Date(string pValue, List<string> pWhy)
        {
            DateTime date;
            if (DateTime.TryParse(pValue, CultureInfo.InvariantCulture, DateTimeStyles.None, out date) || DateTime.TryParse(pValue, out date)) return date.Date;
            pWhy?.Add("it has no date");
            return DBNull.Value;
        }

        /// <summary>A number of the company's or of Sage's (text); 0 when there is none.</summary>
        protected static decimal Amount(object pValue)
        {
            decimal value;
            if (pValue is string) return decimal.TryParse((string)pValue, NumberStyles.Any, CultureInfo.InvariantCulture, out value) ? value : 0m;
            return pValue is DBNull || pValue == null ? 0m : Convert.ToDecimal(pValue);
        }

        protected static string Number(object pValue)
        {
            return Amount(pValue).ToString("0.####", CultureInfo.InvariantCulture);
        }

        protected DataTable Query(string pSQL, params object[] pValues)
        {
            var table = new DataTable();
            using (OleDbCommand cmd = ff_Command(pSQL, pValues))
            using (var adapter = new OleDbDataAdapter(cmd)) adapter.Fill(table);
            return table;
        }

        protected string Scalar(string pSQL, params object[] pValues)
        {
            using (OleDbCommand cmd = ff_Command(pSQL, pValues)) return Convert.ToString(cmd.ExecuteScalar());
        }

        protected void Exec(string pSQL, params object[] pValues)
        {
            using (OleDbCommand cmd = ff_Command(pSQL, pValues)) cmd.ExecuteNonQuery();
        }

        /// <summary>Adds a row: pairs of column and value.</summary>
        protected void Insert(string pTable, params object[] pPairs)
        {
            var columns = new List<string>();
            var values = new List<object>();
            for (int i = 0; i < pPairs.Length; i += 2)
            {
                columns.Add((string)pPairs[i]);
                values.Add(pPairs[i + 1] ?? DBNull.Value);
            }
            Exec("INSERT INTO " + pTable + " (" + string.Join(", ", columns) + ") VALUES (" + string.Join(", ", columns.Select(c => "?")) + ")", values.ToArray());
        }

        private OleDbCommand ff_Command(string pSQL, object[] pValues)
        {
            var cmd = new OleDbCommand(pSQL, Conn);
            foreach (object value in pValues) cmd.Parameters.AddWithValue("?", value);
            return cmd;
        }
    }

    /// <summary>
    /// Employees (Employee rows, IsSub 0) as Sage employees: 0 ID, 1 first name, 2 middle initial,
    /// 3 last name, 4 e-mail. Vendors (IsSub -1) as Sage vendors: 0 ID, 1 name (company),
    /// 2 contact's first name, 3 contact's last name, 4 e-mail.
    /// </summary>
    internal sealed class clsSagePeople : clsSageRecords
    {
        private readonly bool vendors;

        public clsSagePeople(bool pVendors)
            : base(pVendors ? "Vendors" : "Employees", "Employee", "EmployeeID", pVendors ? PeachwIEObj.peachwIEObjVendors : PeachwIEObj.peachwIEObjEmployees, 0, 1, 2, 3, 4)
        {
            vendors = pVendors;
            Where = (pVendors ? Vendor : Employee).Where;
            SameColumn = "EmployeeID";
            SameField = 0;
            Stamp = "G_DTEMPLOYEE";
        }

        protected override string Unsent => "SELECT * FROM Employee WHERE PTLinkID IS NULL" + Where + " ORDER BY EmployeeID";

        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy)
        {
            string name = pRow["EmpCompany"] + "" != "" ? pRow["EmpCompany"] + "" : (pRow["EmpFName"] + " " + pRow["EmpLName"]).Trim();
            pLines.Add(new[] { pRow["EmployeeID"] + "", vendors ? name : pRow["EmpFName"] + "", pRow[vendors ? "EmpFName" : "EmpMI"] + "", pRow["EmpLName"] + "", pRow["EmpEmail"] + "" });
        }

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow line = pLines[0];
            Insert("Employee", "EmployeeID", F(line, 0), vendors ? "EmpCompany" : "EmpFName", F(line, 1), vendors ? "EmpFName" : "EmpMI", F(line, 2),
                "EmpLName", F(line, 3), "EmpEmail", F(line, 4), "IsSub", vendors ? -1 : 0, "Status", "Active", "PTLinkID", pGUID);
        }

        protected override string Describe(DataRow pRow) => (vendors ? "Vendor " : "Employee ") + pRow["EmployeeID"];
        protected override string DescribeSage(DataRow pLine) => (vendors ? "Vendor " : "Employee ") + F(pLine, 0);
    }

    /// <summary>
    /// Time entries as Sage time tickets, expense log entries as expense tickets: 0 employee ID,
    /// 1 date, 2 customer ID (the job's), 3 job ID, 4 item ID (activity; expense code), 5 hours (units),
    /// 6 billing rate (unit price), 7 amount, 8 description, 9 "Billable" or "Non-billable".
    /// </summary>
    internal sealed class clsSageTickets : clsSageRecords
    {
        private readonly bool expenses;
        private readonly string date, units, description, billable;

        public clsSageTickets(bool pExpenses)
            : base(pExpenses ? "Expenses" : "Time entries", pExpenses ? "ExpenseLog" : "TimeEntry", pExpenses ? "ELID" : "TEID",
                  pExpenses ? PeachwIEObj.peachwIEObjExpenseTickets : PeachwIEObj.peachwIEObjTimeTickets, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9)
        {
            expenses = pExpenses;
            date = pExpenses ? "ELDate" : "TEDate";
            units = pExpenses ? "ElUnits" : "TEHours";
            description = pExpenses ? "ELDescription" : "TEDescription";
            billable = pExpenses ? "ELBillable" : "TEBill";
        }

        private Ref Item => expenses ? ExpenseItem : Activity;

        protected override string Unsent => "SELECT * FROM " + Table + " WHERE PTLinkID IS NULL ORDER BY " + date;

        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy)
        {
            decimal quantity = Amount(pRow[units]);
            decimal amount = expenses ? Amount(pRow["ELChgAmt"]) : Math.Round(quantity * Amount(pRow["TEBillRate"]), 2);
            DataRow job = SageRecord(Project, pRow["ProjectID"], pWhy);
            pLines.Add(new[] { SageID(Employee, pRow["EmployeeID"], pWhy), Date(pRow[date]), job == null ? "" : F(job, 2), job == null ? "" : F(job, 0),
                SageID(Item, pRow[expenses ? "ExpID" : "ActivityID"], pWhy), Number(quantity), expenses ? Number(quantity == 0 ? amount : Math.Round(amount / quantity, 4)) : Number(pRow["TEBillRate"]),
                Number(amount), pRow[description] + "", Amount(pRow[billable]) != 0 ? "Billable" : "Non-billable" });
        }

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow line = pLines[0];
            string employee = ProgramID(Employee, F(line, 0), pWhy), project = ProgramID(Project, F(line, 3), pWhy), item = ProgramID(Item, F(line, 4), pWhy);
            object day = Date(F(line, 1), pWhy);
            if (pWhy.Count > 0) return;
            decimal quantity = Amount(F(line, 5)), rate = Amount(F(line, 6)), amount = F(line, 7) == "" ? quantity * rate : Amount(F(line, 7));
            int bill = F(line, 9).StartsWith("Non", StringComparison.OrdinalIgnoreCase) ? 0 : -1;
            if (expenses)
                Insert("ExpenseLog", "ELID", Guid.NewGuid(), "EmployeeID", employee, "ProjectID", project, "ExpID", item, "ELDate", day, "ELDescription", F(line, 8),
                    "ElUnits", quantity, "ELCost", rate, "ELMarkup", 0m, "ELChgAmt", amount, "ELBillable", bill, "ApprovalStatus", 0, "PTLinkID", pGUID);
            else
                Insert("TimeEntry", "TEID", Guid.NewGuid(), "EmployeeID", employee, "ProjectID", project, "ProjectName", Scalar("SELECT ProjectName FROM Project WHERE ProjectID = ?", project),
                    "ActivityID", item, "TEDate", day, "TEHours", quantity, "aHours", quantity, "TEBillRate", rate, "WUD", 1, "TEDescription", F(line, 8), "TEBill", bill,
                    "ApprovalStatus", 0, "PTLinkID", pGUID);
        }

        protected override string Describe(DataRow pRow) => (expenses ? "Expense of " : "Time entry of ") + Date(pRow[date]) + " by " + pRow["EmployeeID"];
        protected override string DescribeSage(DataRow pLine) => (expenses ? "Expense ticket of " : "Time ticket of ") + F(pLine, 1) + " by " + F(pLine, 0);
    }

    /// <summary>
    /// Sage's sales invoices brought in as manual invoices, a ManInvDetail line per Sage line. The
    /// fields are the ones clsBQInvoice writes: 0 customer ID, 2 invoice number, 3 date, 15 PO,
    /// 37 item ID, 38 description, 42 amount (negative), 46 job ID.
    /// </summary>
    internal sealed class clsSageInvoices : clsSageRecords
    {
        public clsSageInvoices() : base("Invoices", "TransactionTable", "TransactionID", PeachwIEObj.peachwIEObjTransaction)
        {
        }

        /// <summary>Invoices are sent by clsBQInvoice.</summary>
        protected override string Unsent => throw new NotSupportedException();
        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy) => throw new NotSupportedException();

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow first = pLines[0];
            string client = ProgramID(Client, F(first, 0), pWhy), project = ProgramID(Project, F(first, 46), pWhy), number = F(first, 2);
            object day = Date(F(first, 3), pWhy);
            if (number == "") pWhy.Add("it has no invoice number");
            else if (Scalar("SELECT COUNT(*) FROM TransactionTable WHERE TransactionInvNum = ?", number) != "0") pWhy.Add("VelroVio has another invoice numbered " + number);
            if (pWhy.Count > 0) return;
            Guid id = Guid.NewGuid();
            decimal service = 0m, expense = 0m;
            for (int i = 0; i < pLines.Length; i++)
            {
                string item = F(pLines[i], 37);
                DataRow sageItem = Sage(PeachwIEObj.peachwIEObjItems).Rows.Cast<DataRow>().FirstOrDefault(r => item != "" && string.Equals(F(r, 0), item, StringComparison.OrdinalIgnoreCase));
                bool charge = sageItem != null && F(sageItem, 3) == "Charge";
                decimal amount = -Amount(F(pLines[i], 42));
                if (charge) expense += amount; else service += amount;
                Insert("ManInvDetail", "TransactionID", id, "ManInvLineNum", i + 1, "ManInvItemID", ProgramID(charge ? ExpenseItem : Activity, item, null) ?? item,
                    "ManInvDetailDesc", F(pLines[i], 38), "ManInvDetailAmt", amount, "ManInvDetailTaxAmt", 0m, "ManInvDetailTot", amount, "ExpFlag", charge ? -1 : 0);
            }
            Insert("TransactionTable", "TransactionID", id, "TransactionInvNum", number, "ClientID", client, "ProjectID", project, "ProjectPO", F(first, 15),
                "TransactionDate", day, "InvoiceDate", day, "TransactionManInv", -1, "TransactionInvBillAmt", service + expense, "TransactionManInvPaidToday", 0m, "ServiceAmt", service, "ExpAmt", expense,
                "ServiceTaxAmt", 0m, "ExpTaxAmt", 0m, "IsDraft", 0, "LastUpdated", DateTime.Now, "PTLinkID", pGUID);
        }

        protected override string Describe(DataRow pRow) => "Invoice " + pRow["TransactionInvNum"];
        protected override string DescribeSage(DataRow pLine) => "Invoice " + F(pLine, 2);
    }

    /// <summary>
    /// Payments as Sage cash receipts: 0 customer ID, 1 reference, 2 date, 3 payment method,
    /// 4 cash account, 5 amount, 6 number of the invoice paid, 7 receivables account.
    /// </summary>
    internal sealed class clsSagePayments : clsSageRecords
    {
        /// <summary>Payment.PayMethod codes and the names Sage shows.</summary>
        private static readonly string[][] Methods = { new[] { "1", "Check" }, new[] { "2", "Cash" }, new[] { "7", "Credit Card" }, new[] { "8", "EFT" },
            new[] { "9", "Money Order" }, new[] { "12", "PayPal" }, new[] { "13", "E-Check" }, new[] { "14", "Wire Transfer" }, new[] { "5", "Other" } };

        public clsSagePayments() : base("Payments", "Payment", "PayID", PeachwIEObj.peachwIEObjCashReceipts, 0, 1, 2, 3, 4, 5, 6, 7)
        {
            Stamp = "G_DTPAYMENT";
        }

        protected override string Needs() => NeedsAccounts("payments", "_PAY_CASH");

        protected override string Unsent => "SELECT * FROM Payment WHERE PTLinkID IS NULL ORDER BY PayDate, PayID";

        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy)
        {
            string method = (Methods.FirstOrDefault(m => m[0] == (pRow["PayMethod"] + "").Trim()) ?? Methods.Last())[1];
            pLines.Add(new[] { SageID(Client, pRow["ClientID"], pWhy), pRow["PayRef"] + "" == "" ? pRow["PayID"] + "" : pRow["PayRef"] + "", Date(pRow["PayDate"]), method,
                Setting("_PAY_CASH"), Number(pRow["PayAmt"]), Scalar("SELECT TransactionInvNum FROM TransactionTable WHERE PayID = ?", pRow["PayID"] + ""), Setting("_INV_AR") });
        }

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow line = pLines[0];
            string client = ProgramID(Client, F(line, 0), pWhy), invoice = F(line, 6);
            object day = Date(F(line, 2), pWhy);
            if (invoice != "" && Scalar("SELECT COUNT(*) FROM TransactionTable WHERE TransactionInvNum = ? AND PayID IS NULL", invoice) == "0")
                pWhy.Add("the invoice " + invoice + " is not in VelroVio (get invoices first)");
            if (pWhy.Count > 0) return;
            decimal last = Query("SELECT PayID FROM Payment").Rows.Cast<DataRow>().Select(r => (r[0] + "").Trim()).Where(v => v != "" && v.All(char.IsDigit)).Select(decimal.Parse).DefaultIfEmpty(0m).Max();
            string method = (Methods.FirstOrDefault(m => string.Equals(m[1], F(line, 3), StringComparison.OrdinalIgnoreCase)) ?? Methods.Last())[0], id = (last + 1).ToString("0");
            Insert("Payment", "PayID", id, "ClientID", client, "PayDate", day, "PayAmt", Amount(F(line, 5)), "PayMethod", method, "PayRef", F(line, 1),
                "PayMemo", invoice == "" ? "" : "Invoice " + invoice, "IsLegacy", 0, "PTLinkID", pGUID);
            if (invoice != "") ApplyPayment?.Invoke(Conn, id, invoice, Amount(F(line, 5)), (DateTime)day);
        }

        protected override string Describe(DataRow pRow) => "Payment " + pRow["PayID"] + " of " + pRow["ClientID"];
        protected override string DescribeSage(DataRow pLine) => "Receipt " + F(pLine, 1) + " of " + F(pLine, 0);
    }

    /// <summary>
    /// Vendor bills as Sage purchases: 0 vendor ID, 1 bill number, 2 date, 3 due date,
    /// 4 payables account, 32 number of lines, 5 expense account, 6 amount, 7 description.
    /// </summary>
    internal sealed class clsSageBills : clsSageRecords
    {
        public clsSageBills() : base("Vendor bills", "VendorBill", "BillID", PeachwIEObj.peachwIEObjPurchases, 0, 1, 2, 3, 4, 32, 5, 6, 7)
        {
            Stamp = "G_DTVENDORBILLS";
        }

        protected override string Needs() => NeedsAccounts("vendor bills", "_VB_AP", "_VB_GLEXPENSE");

        protected override string Unsent => "SELECT * FROM VendorBill WHERE PTLinkID IS NULL ORDER BY BillDate";

        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy)
        {
            pLines.Add(new[] { SageID(Vendor, pRow["VendorID"], pWhy), pRow["BillNumber"] + "", Date(pRow["BillDate"]), Date(pRow["BillDueDate"]), Setting("_VB_AP"), "",
                Setting("_VB_GLEXPENSE"), Number(pRow["BillAmount"]), "Bill " + pRow["BillNumber"] });
        }

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow first = pLines[0];
            string vendor = ProgramID(Vendor, F(first, 0), pWhy);
            object day = Date(F(first, 2), pWhy);
            var lines = new DataTable();
            lines.Columns.Add("AccountID");
            lines.Columns.Add("Amount", typeof(decimal));
            lines.Columns.Add("Memo");
            foreach (DataRow line in pLines.Where(l => Amount(F(l, 6)) != 0m))
            {
                if (Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = ?", F(line, 5)) == "0") pWhy.Add(F(line, 5) == "" ? "a line has no account" : "the account " + F(line, 5) + " is not in VelroVio (get accounts first)");
                lines.Rows.Add(F(line, 5), Amount(F(line, 6)), F(line, 7));
            }
            if (pWhy.Count > 0) return;
            Guid id = Guid.NewGuid();
            Insert("VendorBill", "BillID", id, "VendorID", vendor, "BillNumber", F(first, 1), "BillDate", day, "BillDueDate", Date(F(first, 3), null),
                "BillAmount", pLines.Sum(l => Amount(F(l, 6))), "PTLinkID", pGUID);
            PostBill?.Invoke(Query("SELECT * FROM VendorBill WHERE BillID = ?", id).Rows[0], lines);
        }

        protected override string Describe(DataRow pRow) => "Bill " + pRow["BillNumber"] + " of " + pRow["VendorID"];
        protected override string DescribeSage(DataRow pLine) => "Bill " + F(pLine, 1) + " of " + F(pLine, 0);
    }

    /// <summary>
    /// Purchase orders as Sage purchase orders: 0 vendor ID, 1 PO number, 2 date, 3 payables
    /// account, 32 number of lines, and per line 4 description, 5 quantity, 6 unit price, 7 amount,
    /// 8 expense account.
    /// </summary>
    internal sealed class clsSageOrders : clsSageRecords
    {
        public clsSageOrders() : base("Purchase orders", "PurchaseOrder", "POID", PeachwIEObj.peachwIEObjPurchaseOrders, 0, 1, 2, 3, 32, 4, 5, 6, 7, 8)
        {
            SameColumn = "POID";
            SameField = 1;
            Stamp = "G_DTVENDORBILLS";
        }

        protected override string Needs() => NeedsAccounts("purchase orders", "_VB_AP", "_VB_GLEXPENSE");

        protected override string Unsent => "SELECT * FROM PurchaseOrder WHERE PTLinkID IS NULL ORDER BY POID";

        protected override void ToSage(DataRow pRow, List<string[]> pLines, List<string> pWhy)
        {
            string vendor = SageID(Vendor, pRow["VendorID"], pWhy);
            DataTable lines = Query("SELECT PODetailDesc, PODetailQty, PODetailAmt FROM PurchaseOrderDetail WHERE POID = ?", pRow["POID"] + "");
            if (lines.Rows.Count == 0) lines.Rows.Add(DBNull.Value, DBNull.Value, DBNull.Value);
            foreach (DataRow line in lines.Rows)
            {
                decimal quantity = line["PODetailQty"] is DBNull ? 1m : Convert.ToDecimal(line["PODetailQty"]), amount = Amount(line["PODetailAmt"]);
                pLines.Add(new[] { vendor, pRow["POID"] + "", Date(pRow["PODate"]), Setting("_VB_AP"), "", line["PODetailDesc"] + "", Number(quantity),
                    Number(quantity == 0 ? amount : Math.Round(amount / quantity, 4)), Number(amount), Setting("_VB_GLEXPENSE") });
            }
        }

        protected override void FromSage(Guid pGUID, DataRow[] pLines, List<string> pWhy)
        {
            DataRow first = pLines[0];
            string vendor = ProgramID(Vendor, F(first, 0), pWhy);
            if (pWhy.Count > 0) return;
            Insert("PurchaseOrder", "POID", F(first, 1), "VendorID", vendor, "PODate", Date(F(first, 2), null), "PTLinkID", pGUID);
            foreach (DataRow line in pLines.Where(l => F(l, 4) != "" || Amount(F(l, 7)) != 0m))
                Insert("PurchaseOrderDetail", "LineID", Guid.NewGuid(), "POID", F(first, 1), "PODetailDesc", F(line, 4), "PODetailQty", (double)Amount(F(line, 5)), "PODetailCost", F(line, 6) == "" ? (decimal?)null : Amount(F(line, 6)), "PODetailAmt", Amount(F(line, 7)));
        }

        protected override string Describe(DataRow pRow) => "Purchase order " + pRow["POID"] + " to " + pRow["VendorID"];
        protected override string DescribeSage(DataRow pLine) => "Purchase order " + F(pLine, 1) + " to " + F(pLine, 0);
    }
}
