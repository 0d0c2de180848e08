using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Linq;
using PeachtreeAccounting;

namespace BQPTIntegration2013
{
    /// <summary>
    /// A list the company shares with Sage 50 (clients as customers, projects as jobs, activities
    /// and expense codes as items, the chart of accounts), each record linked to its Sage record
    /// by the GUID in its PTLinkID column. Sends, brings in and links records of the list.
    /// </summary>
    public sealed class clsSageList
    {
        public readonly string Caption, Table, Key, Name, Third, ItemClass;
        public readonly PeachwIEObj Kind;
        /// <summary>The change stamp (GENERAL section) that tells open screens to read the list again.</summary>
        public string StampKey { get; private set; }
        private readonly List<KeyValuePair<string, object>> fixedValues = new List<KeyValuePair<string, object>>();

        /// <summary>
        /// The items sending invoices makes in Sage 50 for the invoices' own lines
        /// (clsBQInvoice.SendInvoices): no activity or expense code of the company, so never brought in.
        /// </summary>
        private static readonly HashSet<string> InvoiceItems = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "Act:BQ", "Act:Discount", "Fixed Fee", "BQServiceAmt", "BQServiceTaxAmt", "BQMainServiceTaxAmt",
            "Expense", "BQExpenseAmt", "BQExpenseTaxAmt", "BQMainExpenseTaxAmt"
        };

        private clsSageList(string pCaption, string pTable, string pKey, string pName, string pThird, PeachwIEObj pKind, string pItemClass = null)
        {
            Caption = pCaption; Table = pTable; Key = pKey; Name = pName; Third = pThird; Kind = pKind; ItemClass = pItemClass;
        }

        private clsSageList Stamp(string pStampKey)
        {
            StampKey = pStampKey;
            return this;
        }

        /// <summary>A value a record brought in gets, as the program's lists select on it (e.g. Status = "Active").</summary>
        private clsSageList Fix(string pColumn, object pValue)
        {
            fixedValues.Add(new KeyValuePair<string, object>(pColumn, pValue));
            return this;
        }

        public static readonly clsSageList[] All =
        {
            new clsSageList("Clients", "Client", "ClientID", "ClientCompany", null, PeachwIEObj.peachwIEObjCustomers).Stamp("G_DTCLIENT").Fix("Status", "Active"),
            new clsSageList("Projects", "Project", "ProjectID", "ProjectName", "ClientID", PeachwIEObj.peachwIEObjJobs).Stamp("G_DTPROJECT").Fix("ProjectStatus", "Active"),
            new clsSageList("Activities", "Activity", "ActivityID", "ActivityDescription", "IncomeAccountID", PeachwIEObj.peachwIEObjItems, "Service").Stamp("G_DTACTIVITY").Fix("IsInActive", 0).Fix("ActivityBillable", -1),
            new clsSageList("Expense items", "Expense", "ExpID", "ExpDescription", null, PeachwIEObj.peachwIEObjItems, "Charge").Stamp("G_DTEXPENSE").Fix("IsInActive", 0),
            new clsSageList("Accounts", "AccountList", "AccountID", "AccountName", "AccountTypeID", PeachwIEObj.peachwIEObjAccounts).Fix("IsInActive", 0),
        };

        /// <summary>The list a type of the Sage 50 menu names ("Client", "Project", "Activity", "ExpenseItems", "COA"); null for the others.</summary>
        public static clsSageList Find(string pType)
        {
            switch ((pType ?? "").ToUpperInvariant())
            {
                case "CLIENT": return All[0];
                case "PROJECT": return All[1];
                case "ACTIVITY": return All[2];
                case "EXPENSEITEMS": return All[3];
                case "COA": return All[4];
            }
            return null;
        }

        /// <summary>The Sage company of the company database: the file setting PEACHT_COMPANYFILE names, else "&lt;database&gt;.Sage50.xml" beside it.</summary>
        public static string CompanyFile(OleDbConnection pConn)
        {
            string file = GlbProc.gf_GetSettings("PEACHT", "COMPANYFILE", ref pConn, "");
            if (file != "") return file;
            string db = Path.GetFullPath(pConn.DataSource.Replace('\\', Path.DirectorySeparatorChar));
            return Path.Combine(Path.GetDirectoryName(db), Path.GetFileNameWithoutExtension(db) + ".Sage50.xml");
        }

        public static Company OpenCompany(OleDbConnection pConn)
        {
            return Company.OpenCompany(CompanyFile(pConn));
        }

        /// <summary>A GUID as text to compare: upper case, without braces.</summary>
        internal static string ff_GUID(object pValue)
        {
            return (pValue + "").Trim('{', '}', ' ').ToUpperInvariant();
        }

        /// <summary>Sage's records of the list: GUID, ID, name and third field.</summary>
        public DataTable SageRecords(object pApplication)
        {
            DataTable table = BQPTMain.ff_SageList(pApplication, Kind, "ID", "Name", "Third", "Class").Tables[0];
            if (ItemClass != null)
                foreach (DataRow row in table.Select().Where(r => (r["Class"] + "" == "" ? "Service" : r["Class"] + "") != ItemClass)) row.Delete();
            table.AcceptChanges();
            return table;
        }

        /// <summary>The company's records of the list not linked to Sage: ID and name.</summary>
        public DataTable Unlinked(OleDbConnection pConn)
        {
            return GlbProc.gf_GetDataTable(ref pConn, "SELECT " + Key + " AS ID, " + Name + " AS Name" + (Third == null ? "" : ", " + Third + " AS Third") + " FROM " + Table + " WHERE PTLinkID IS NULL ORDER BY " + Key);
        }

        /// <summary>Sage's records of the list that no record of the company is linked to.</summary>
        public DataTable SageUnlinked(OleDbConnection pConn, object pApplication)
        {
            var linked = new HashSet<string>(GlbProc.gf_GetDataTable(ref pConn, "SELECT PTLinkID FROM " + Table + " WHERE PTLinkID IS NOT NULL").Rows.Cast<DataRow>().Select(r => ff_GUID(r[0])));
            DataTable table = SageRecords(pApplication);
            foreach (DataRow row in table.Select().Where(r => linked.Contains(ff_GUID(r["GUID"])))) row.Delete();
            table.AcceptChanges();
            return table;
        }

        /// <summary>Links the company's record to the Sage record.</summary>
        public void Link(OleDbConnection pConn, string pID, string pGUID)
        {
            using (var cmd = new OleDbCommand("UPDATE " + Table + " SET PTLinkID = ? WHERE " + Key + " = ?", pConn))
            {
                cmd.Parameters.AddWithValue("?", new Guid(ff_GUID(pGUID)));
                cmd.Parameters.AddWithValue("?", pID);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>Sends the records not linked yet: those Sage has under the same ID are linked, the others added. Gives {added, linked}.</summary>
        public int[] Send(OleDbConnection pConn, object pApplication)
        {
            DataTable sage = SageUnlinked(pConn, pApplication);
            var records = new List<string[]>();
            var ids = new List<string>();
            int linked = 0;
            foreach (DataRow row in Unlinked(pConn).Rows)
            {
                DataRow same = sage.Select().FirstOrDefault(r => string.Equals(r["ID"] + "", row["ID"] + "", StringComparison.OrdinalIgnoreCase));
                if (same != null) { Link(pConn, row["ID"] + "", same["GUID"] + ""); linked++; continue; }
                ids.Add(row["ID"] + "");
                records.Add(new[] { row["ID"] + "", row["Name"] + "", Third == null ? "" : row["Third"] + "", ItemClass ?? "" });
            }
            string[] guids = BQPTMain.ff_ImportList(pApplication, Kind, records.ToArray());
            for (int i = 0; i < guids.Length; i++) Link(pConn, ids[i], guids[i]);
            ff_Stamp(pConn, guids.Length + linked);
            return new[] { guids.Length, linked };
        }

        /// <summary>Stamps the change when records were linked or added, so that open screens read the list again.</summary>
        private void ff_Stamp(OleDbConnection pConn, int pChanged)
        {
            if (pChanged > 0) WriteStamp(pConn, StampKey);
        }

        /// <summary>Writes the change stamp (GENERAL section) pKey, when there is one, to the millisecond.</summary>
        internal static void WriteStamp(OleDbConnection pConn, string pKey)
        {
            if (pKey != null) GlbProc.gf_WriteSettings("GENERAL", pKey, DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture), pConn);
        }

        private int ff_Count(OleDbConnection pConn, string pAnd, string pID)
        {
            using (var cmd = new OleDbCommand("SELECT COUNT(*) FROM " + Table + " WHERE " + Key + " = ?" + pAnd, pConn))
            {
                cmd.Parameters.AddWithValue("?", pID);
                return Convert.ToInt32(cmd.ExecuteScalar());
            }
        }

        /// <summary>
        /// Brings in Sage's records not linked yet (but the invoices' own items): a company record with
        /// the same ID is linked, else one is added with the list's fixed values. Gives {added, linked}.
        /// </summary>
        public int[] Receive(OleDbConnection pConn, object pApplication)
        {
            int added = 0, linked = 0;
            foreach (DataRow row in SageUnlinked(pConn, pApplication).Rows)
            {
                string id = row["ID"] + "";
                if (id == "" || ItemClass != null && InvoiceItems.Contains(id)) continue;
                if (ff_Count(pConn, " AND PTLinkID IS NULL", id) > 0) { Link(pConn, id, row["GUID"] + ""); linked++; continue; }
                if (ff_Count(pConn, "", id) > 0) continue;
                string fixedColumns = string.Concat(fixedValues.Select(f => ", " + f.Key)), fixedMarks = string.Concat(fixedValues.Select(f => ", ?"));
                using (var cmd = new OleDbCommand("INSERT INTO " + Table + " (" + Key + ", " + Name + (Third == null ? "" : ", " + Third) + ", PTLinkID" + fixedColumns + ") VALUES (?, ?" + (Third == null ? "" : ", ?") + ", ?" + fixedMarks + ")", pConn))
                {
                    cmd.Parameters.AddWithValue("?", id);
                    cmd.Parameters.AddWithValue("?", row["Name"] + "");
                    if (Third != null) cmd.Parameters.AddWithValue("?", row["Third"] + "" == "" ? (object)DBNull.Value : row["Third"] + "");
                    cmd.Parameters.AddWithValue("?", new Guid(ff_GUID(row["GUID"])));
                    foreach (var f in fixedValues) cmd.Parameters.AddWithValue("?", f.Value);
                    cmd.ExecuteNonQuery();
                }
                added++;
            }
            ff_Stamp(pConn, added + linked);
            return new[] { added, linked };
        }
    }
}
