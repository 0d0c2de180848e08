// Stand-in for the MYOB accounting program, which this machine lacks. A "MYOB company file" here is
// a plain XML file of lists (customer, supplier and employee cards, jobs, activities, items,
// accounts; activity slips, sales, customer payments, purchases and the lines of these, each line
// naming its record): each record has the numeric record ID MYOB gives it and named fields. A new
// company file holds no records; the file has to exist for MYOB to be "reached". Only what the
// program's MYOB routines call is here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace MYOB
{
    /// <summary>Raised when the company file can't be opened.</summary>
    public class MYOBException : Exception
    {
        public MYOBException(string message) : base(message) { }
    }

    /// <summary>One record of a list: its record ID and its fields.</summary>
    public sealed class MYOBRecord
    {
        public int RecordID { get; internal set; }
        public IDictionary<string, string> Fields { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    }

    /// <summary>An open company file, held for the caller's use until it is closed.</summary>
    public sealed class MYOBCompanyFile : IDisposable
    {
        private readonly FileStream file;
        private readonly XDocument doc;

        private MYOBCompanyFile(FileStream file)
        {
            this.file = file;
            doc = file.Length == 0 ? new XDocument(new XElement("MYOBCompany")) : XDocument.Load(file);
            if (doc.Root == null || doc.Root.Name != "MYOBCompany")
                throw new MYOBException("'" + file.Name + "' is not a MYOB company file.");
        }

        /// <summary>Opens the company file at path; fails when it is missing or in use.</summary>
        public static MYOBCompanyFile Open(string path)
        {
            if (!File.Exists(path))
                throw new MYOBException("MYOB company file '" + path + "' was not found.");
            try
            {
                return new MYOBCompanyFile(new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None));
            }
            catch (IOException ex)
            {
                throw new MYOBException("MYOB company file '" + path + "' is in use: " + ex.Message);
            }
        }

        /// <summary>The records of a list, in the order they were added.</summary>
        public IList<MYOBRecord> List(string listName)
        {
            return ListElement(listName).Elements("Record").Select(r =>
            {
                var rec = new MYOBRecord { RecordID = (int)r.Attribute("RecordID") };
                foreach (var f in r.Elements("Field")) rec.Fields[(string)f.Attribute("name")] = f.Value;
                return rec;
            }).ToList();
        }

        /// <summary>Adds a record to a list and saves the file; gives the record its ID.</summary>
        public MYOBRecord Add(string listName, IDictionary<string, string> fields)
        {
            int next = (int?)doc.Root.Attribute("NextID") ?? 1;
            doc.Root.SetAttributeValue("NextID", next + 1);
            var rec = new MYOBRecord { RecordID = next };
            var el = new XElement("Record", new XAttribute("RecordID", next));
            foreach (var f in fields.Where(f => !string.IsNullOrEmpty(f.Value)))
            {
                el.Add(new XElement("Field", new XAttribute("name", f.Key), f.Value));
                rec.Fields[f.Key] = f.Value;
            }
            ListElement(listName).Add(el);
            file.Position = 0;
            file.SetLength(0);
            doc.Save(file);
            file.Flush();
            return rec;
        }

        private XElement ListElement(string listName)
        {
            var list = doc.Root.Elements("List").FirstOrDefault(l => (string)l.Attribute("name") == listName);
            if (list == null) doc.Root.Add(list = new XElement("List", new XAttribute("name", listName)));
            return list;
        }

        public void Dispose() => file.Dispose();
    }
}
