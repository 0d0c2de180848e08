// Stand-in for the QuickBooks accounting program, which this machine lacks. A "QuickBooks company
// file" here is a plain XML file of lists (customers, jobs, employees, vendors, items, accounts):
// each record has the ListID QuickBooks gives it, a Name unique within its list, and named fields;
// transactions (time tracking, bills and their lines) are kept the same way, with an ID and no name.
// A new company file holds no records; the file has to exist for QuickBooks to be "reached". Only
// what the program's QuickBooks bridge calls is here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace QuickBooks
{
    /// <summary>Raised when the company file can't be opened or a record is refused.</summary>
    public class QBException : Exception
    {
        public QBException(string message) : base(message) { }
    }

    /// <summary>One record of a list: its ListID, its Name and its other fields.</summary>
    public sealed class QBRecord
    {
        public string ListID { get; internal set; }
        public string Name { get; internal set; }
        public IDictionary<string, string> Fields { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    }

    /// <summary>An open company file. In single-user mode no one else can open it until it is closed.</summary>
    public sealed class QBCompanyFile : IDisposable
    {
        private readonly FileStream file;
        private readonly XDocument doc;

        private QBCompanyFile(FileStream file)
        {
            this.file = file;
            doc = file.Length == 0 ? new XDocument(new XElement("QuickBooksCompany")) : XDocument.Load(file);
            if (doc.Root == null || doc.Root.Name != "QuickBooksCompany")
                throw new QBException("'" + file.Name + "' is not a QuickBooks company file.");
        }

        /// <summary>Opens the company file at path; fails when it is missing or (single-user) in use.</summary>
        public static QBCompanyFile Open(string path, bool singleUser)
        {
            if (!File.Exists(path))
                throw new QBException("QuickBooks company file '" + path + "' was not found.");
            try
            {
                return new QBCompanyFile(new FileStream(path, FileMode.Open, FileAccess.ReadWrite, singleUser ? FileShare.None : FileShare.ReadWrite));
            }
            catch (IOException ex)
            {
                throw new QBException("QuickBooks company file '" + path + "' is in use: " + ex.Message);
            }
        }

        public string Path => file.Name;

        /// <summary>The records of a list, in the order they were added.</summary>
        public IList<QBRecord> List(string listName)
        {
            return ListElement(listName).Elements("Record").Select(r =>
            {
                var rec = new QBRecord { ListID = (string)r.Attribute("ListID"), Name = (string)r.Attribute("Name") };
                foreach (var f in r.Elements("Field")) rec.Fields[(string)f.Attribute("name")] = f.Value;
                return rec;
            }).ToList();
        }

        /// <summary>Adds a record to a list and saves the file; a Name the list already has is refused.</summary>
        public QBRecord Add(string listName, string name, IDictionary<string, string> fields)
        {
            if (string.IsNullOrWhiteSpace(name)) throw new QBException("A " + listName + " needs a name.");
            var list = ListElement(listName);
            if (list.Elements("Record").Any(r => string.Equals((string)r.Attribute("Name"), name, StringComparison.OrdinalIgnoreCase)))
                throw new QBException("The name \"" + name + "\" is already in use in the " + listName + " list.");
            return Add(list, name, fields);
        }

        /// <summary>Adds a transaction (or a line of one), which has an ID (TxnID) and no name, and saves the file.</summary>
        public QBRecord AddTxn(string txnType, IDictionary<string, string> fields)
        {
            return Add(ListElement(txnType), null, fields);
        }

        private QBRecord Add(XElement list, string name, IDictionary<string, string> fields)
        {
            long next = ((long?)doc.Root.Attribute("NextID") ?? 0x80000001L);
            doc.Root.SetAttributeValue("NextID", next + 1);
            var rec = new QBRecord { ListID = next.ToString("X8") + "-" + DateTimeOffset.UtcNow.ToUnixTimeSeconds(), Name = name };
            var el = new XElement("Record", new XAttribute("ListID", rec.ListID), name == null ? null : new XAttribute("Name", name));
            foreach (var f in fields.Where(f => !string.IsNullOrEmpty(f.Value)))
            {
                el.Add(new XElement("Field", new XAttribute("name", f.Key), f.Value));
                rec.Fields[f.Key] = f.Value;
            }
            list.Add(el);
            Save();
            return rec;
        }

        private XElement ListElement(string listName)
        {
            var list = doc.Root.Elements("List").FirstOrDefault(l => (string)l.Attribute("name") == listName);
            if (list == null) doc.Root.Add(list = new XElement("List", new XAttribute("name", listName)));
            return list;
        }

        private void Save()
        {
            file.Position = 0;
            file.SetLength(0);
            doc.Save(file);
            file.Flush();
        }

        public void Dispose() => file.Dispose();
    }
}
