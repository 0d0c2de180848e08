// Stand-in for the Sage 50 (Peachtree) accounting SDK (PeachtreeAccounting), which this machine
// lacks. A Sage company is one file of its own (a DataSet kept as XML); importers take the CSV file
// and the field list the code sets up, store each record or transaction under a new GUID and give
// those GUIDs back, so that a later look (Records) shows what was imported. Field numbers mean
// only what the caller's field list says; the stand-in keeps values by number and knows nothing
// of the business behind them, but for one rule taken from the code that writes transactions:
// field 32 on a line of a transaction (a sale, purchase or purchase order) holds how many lines it has.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using Microsoft.VisualBasic.FileIO;

namespace PeachtreeAccounting
{
    /// <summary>The kinds of records an importer takes.</summary>
    public enum PeachwIEObj
    {
        peachwIEObjCustomers = 1,
        peachwIEObjJobs = 2,
        peachwIEObjItems = 3,
        peachwIEObjAccounts = 4,
        /// <summary>Sales transactions (invoices): several lines each.</summary>
        peachwIEObjTransaction = 5,
        peachwIEObjEmployees = 6,
        peachwIEObjVendors = 7,
        peachwIEObjTimeTickets = 8,
        peachwIEObjExpenseTickets = 9,
        peachwIEObjCashReceipts = 10,
        /// <summary>Purchases (vendor bills): several lines each.</summary>
        peachwIEObjPurchases = 11,
        /// <summary>Purchase orders: several lines each.</summary>
        peachwIEObjPurchaseOrders = 12
    }

    public enum PeachwIEFileType
    {
        peachwCommaSeparated = 0
    }

    public interface Import
    {
        void ClearImportFieldList();
        void AddToImportFieldList(short field);
        void SetFilename(string fileName);
        void SetFileType(PeachwIEFileType fileType);
        void SetFileIncludesHeadersFlag(short flag);
        void SetWarnBeforeImportingDuplicates(short flag);
        void ImportAndReturnGUIDs(out Array guids);
    }

    public interface IImport2 : Import
    {
    }

    /// <summary>An open Sage company.</summary>
    public class Company
    {
        /// <summary>On a line of a transaction: the number of lines the transaction has.</summary>
        private const short LineCountField = 32;

        private readonly DataSet company = new DataSet("Company");

        private Company(string file)
        {
            CompanyFile = file;
            if (File.Exists(file)) company.ReadXml(file, XmlReadMode.ReadSchema);
        }

        /// <summary>Opens the company kept in the file; a file that does not exist yet is an empty company.</summary>
        public static Company OpenCompany(string file)
        {
            return new Company(Path.GetFullPath(file));
        }

        public string CompanyFile { get; }

        public Import CreateImporter(PeachwIEObj kind)
        {
            return new Importer(this, kind);
        }

        /// <summary>
        /// What the company holds of one kind: a row per record (per line for transactions) with
        /// its "GUID" and a column "F&lt;number&gt;" per field, as text.
        /// </summary>
        public DataTable Records(PeachwIEObj kind)
        {
            return company.Tables.Contains(kind.ToString()) ? company.Tables[kind.ToString()].Copy() : new DataTable(kind.ToString()) { Columns = { "GUID" } };
        }

        private void Add(PeachwIEObj kind, IList<short> fields, List<string[]> lines, List<string> guids)
        {
            DataTable table = company.Tables[kind.ToString()] ?? company.Tables.Add(kind.ToString());
            if (!table.Columns.Contains("GUID")) table.Columns.Add("GUID");
            foreach (short field in fields)
                if (!table.Columns.Contains("F" + field)) table.Columns.Add("F" + field);
            bool journal = kind == PeachwIEObj.peachwIEObjTransaction || kind == PeachwIEObj.peachwIEObjPurchases || kind == PeachwIEObj.peachwIEObjPurchaseOrders;
            int countAt = journal ? fields.IndexOf(LineCountField) : -1;
            int left = 0;
            string guid = null;
            foreach (string[] line in lines)
            {
                if (left <= 0)
                {
                    guid = "{" + Guid.NewGuid().ToString().ToUpperInvariant() + "}";
                    guids.Add(guid);
                    int count;
                    left = countAt >= 0 && countAt < line.Length && int.TryParse(line[countAt], out count) && count > 0 ? count : 1;
                }
                DataRow row = table.NewRow();
                row["GUID"] = guid;
                for (int i = 0; i < fields.Count && i < line.Length; i++) row["F" + fields[i]] = line[i];
                table.Rows.Add(row);
                left--;
            }
            company.WriteXml(CompanyFile, XmlWriteMode.WriteSchema);
        }

        private sealed class Importer : IImport2
        {
            private readonly Company company;
            private readonly PeachwIEObj kind;
            private readonly List<short> fields = new List<short>();
            private string fileName = "";
            private bool headers;

            public Importer(Company company, PeachwIEObj kind)
            {
                this.company = company;
                this.kind = kind;
            }

            public void ClearImportFieldList() { fields.Clear(); }
            public void AddToImportFieldList(short field) { fields.Add(field); }
            public void SetFilename(string fileName) { this.fileName = fileName ?? ""; }
            public void SetFileType(PeachwIEFileType fileType) { }
            public void SetFileIncludesHeadersFlag(short flag) { headers = flag != 0; }
            /// <summary>There is no one to ask here: duplicates are imported as they come.</summary>
            public void SetWarnBeforeImportingDuplicates(short flag) { }

            public void ImportAndReturnGUIDs(out Array guids)
            {
                var lines = new List<string[]>();
                using (var parser = new TextFieldParser(LocalFile(fileName)) { TextFieldType = FieldType.Delimited, HasFieldsEnclosedInQuotes = true })
                {
                    parser.SetDelimiters(",");
                    if (headers && !parser.EndOfData) parser.ReadFields();
                    while (!parser.EndOfData)
                    {
                        string[] line = parser.ReadFields();
                        if (line != null && line.Any(v => v != "")) lines.Add(line);
                    }
                }
                var added = new List<string>();
                company.Add(kind, fields, lines, added);
                guids = added.ToArray();
            }

            /// <summary>The file a Windows path names (backslashes, letter case ignored) on this machine.</summary>
            private static string LocalFile(string path)
            {
                foreach (string candidate in new[] { path, path.Replace('\\', Path.DirectorySeparatorChar) })
                {
                    if (File.Exists(candidate)) return candidate;
                    string dir = Path.GetDirectoryName(candidate);
                    if (dir != "" && Directory.Exists(dir))
                    {
                        string found = Directory.GetFiles(dir).FirstOrDefault(f => string.Equals(Path.GetFileName(f), Path.GetFileName(candidate), StringComparison.OrdinalIgnoreCase));
                        if (found != null) return found;
                    }
                }
                throw new FileNotFoundException("The import file " + path + " was not found.", path);
            }
        }
    }
}
