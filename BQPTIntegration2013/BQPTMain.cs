using System;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PeachtreeAccounting;

namespace BQPTIntegration2013
{
    /// <summary>
    /// What every transfer to Sage 50 shares: the company connection and provider, the importer
    /// in use, and Sage's lists (items, customers, jobs) as the transfers look them up.
    /// A list record's field 0 is its ID in Sage and field 1 its name or description; a job's
    /// field 2 is its customer and an item's field 2 its GL sales account and field 3 its class
    /// ("Service" or "Charge").
    /// </summary>
    public class BQPTMain
    {
        /// <summary>"JET" (company file) or "SQL" (SQL Server).</summary>
        public static string bqDataProvider { get; set; } = "JET";
        /// <summary>The company database.</summary>
        public static OleDbConnection cnGlobal;

        public Import Importer;
        /// <summary>Set when the user cancelled a transfer.</summary>
        public bool CancelPressed { get; set; }

        /// <summary>Sage's records of one kind as a table: "GUID" and the named fields.</summary>
        public static DataSet ff_SageList(object pApplication, PeachwIEObj pKind, params string[] pColumns)
        {
            DataTable records = ((Company)pApplication).Records(pKind);
            var table = new DataTable(pKind.ToString());
            table.Columns.Add("GUID");
            foreach (string column in pColumns) table.Columns.Add(column);
            foreach (DataRow record in records.Rows)
            {
                DataRow row = table.Rows.Add(record["GUID"]);
                for (int i = 0; i < pColumns.Length; i++)
                    if (records.Columns.Contains("F" + i)) row[i + 1] = record["F" + i];
            }
            return new DataSet { Tables = { table } };
        }

        /// <summary>Imports list records (one line each, fields 0, 1, 2 …); gives their new GUIDs in order.</summary>
        public static string[] ff_ImportList(object pApplication, PeachwIEObj pKind, params string[][] pRecords)
        {
            short[] fields = Enumerable.Range(0, pRecords.Length == 0 ? 0 : pRecords.Max(r => r.Length)).Select(i => (short)i).ToArray();
            return ff_Import(pApplication, pKind, fields, pRecords);
        }

        /// <summary>Imports lines whose values stand for the fields listed, in order; gives the new records' GUIDs in order.</summary>
        public static string[] ff_Import(object pApplication, PeachwIEObj pKind, short[] pFields, string[][] pRecords)
        {
            if (pRecords.Length == 0) return new string[0];
            string file = Path.Combine(Path.GetTempPath(), "VelroVioPT" + Guid.NewGuid().ToString("N") + ".csv");
            try
            {
                File.WriteAllLines(file, pRecords.Select(r => string.Join(",", r.Select(v => "\"" + (v ?? "").Replace("\"", "\"\"") + "\""))));
                Import importer = ((Company)pApplication).CreateImporter(pKind);
                importer.ClearImportFieldList();
                foreach (short field in pFields) importer.AddToImportFieldList(field);
                importer.SetFilename(file);
                importer.SetFileType(PeachwIEFileType.peachwCommaSeparated);
                importer.SetFileIncludesHeadersFlag(0);
                importer.SetWarnBeforeImportingDuplicates(0);
                Array guids;
                importer.ImportAndReturnGUIDs(out guids);
                return guids.Cast<object>().Select(g => g.ToString()).ToArray();
            }
            finally
            {
                File.Delete(file);
            }
        }

        protected DataSet GetItemTable(ref object pApplication)
        {
            return ff_SageList(pApplication, PeachwIEObj.peachwIEObjItems, "Item ID", "Description", "GL Sales Account");
        }

        protected DataSet GetClientDataSet(ref OleDbConnection pConn, ref object pApplication)
        {
            return ff_SageList(pApplication, PeachwIEObj.peachwIEObjCustomers, "Customer ID", "Name");
        }

        protected DataSet GetProjectDataSet(ref OleDbConnection pConn, ref object pApplication)
        {
            return ff_SageList(pApplication, PeachwIEObj.peachwIEObjJobs, "Job ID", "Description", "Customer ID");
        }

        /// <summary>Adds the item to Sage, with its GL sales account and class (field 3), unless Sage has it already.</summary>
        protected void sendDefaultActivity(string pItemID, ref object pApplication, string pGLAccount, string pDescription, string pClass = "Service")
        {
            DataTable items = GetItemTable(ref pApplication).Tables[0];
            if (items.Rows.Cast<DataRow>().Any(r => string.Equals(r["Item ID"] + "", pItemID, StringComparison.OrdinalIgnoreCase))) return;
            ff_ImportList(pApplication, PeachwIEObj.peachwIEObjItems, new[] { pItemID, pDescription == "" ? pItemID : pDescription, pGLAccount, pClass });
        }

        private static string ff_ByGUID(DataSet pList, string pGUID, string pColumn)
        {
            string guid = (pGUID ?? "").Trim('{', '}', ' ');
            if (guid == "" || pList == null) return "";
            DataRow row = pList.Tables[0].Rows.Cast<DataRow>().FirstOrDefault(r => string.Equals((r["GUID"] + "").Trim('{', '}'), guid, StringComparison.OrdinalIgnoreCase));
            return row == null ? "" : row[pColumn] + "";
        }

        /// <summary>The Sage item ID of the item with this GUID ("" when Sage has none).</summary>
        protected string GetItemID(ref DataSet pItems, string pGUID)
        {
            return ff_ByGUID(pItems, pGUID, "Item ID");
        }

        /// <summary>The Sage customer ID of the customer with this GUID ("" when Sage has none).</summary>
        protected string GetClientIDByGUID(ref DataSet pClients, string pGUID)
        {
            return ff_ByGUID(pClients, pGUID, "Customer ID");
        }

        /// <summary>
        /// The invoice's terms from the Sage settings (PEACHT _INV_DUEDAYS, default 30;
        /// _INV_DISCPCT and _INV_DISCDAYS, default 0): [0] the terms as shown, [1] the discount
        /// percent, [2] the due date, [3] the discount date, [4] the discount amount so far ("0").
        /// </summary>
        protected string[] fpGetInvoiceTerms(string pClientID, DateTime pInvoiceDate)
        {
            int due = (int)Microsoft.VisualBasic.Conversion.Val(GlbProc.gf_GetSettings("PEACHT", "_INV_DUEDAYS", ref cnGlobal, "30"));
            double percent = Microsoft.VisualBasic.Conversion.Val(GlbProc.gf_GetSettings("PEACHT", "_INV_DISCPCT", ref cnGlobal, "0"));
            int discountDays = (int)Microsoft.VisualBasic.Conversion.Val(GlbProc.gf_GetSettings("PEACHT", "_INV_DISCDAYS", ref cnGlobal, "0"));
            string terms = (percent > 0 ? percent.ToString(CultureInfo.InvariantCulture) + "% " + discountDays + ", " : "") + "Net " + due;
            return new[] { terms, percent.ToString(CultureInfo.InvariantCulture), pInvoiceDate.AddDays(due).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture),
                pInvoiceDate.AddDays(discountDays).ToString("MM/dd/yyyy", CultureInfo.InvariantCulture), "0" };
        }
    }
}
