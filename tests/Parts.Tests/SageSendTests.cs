/*
 * Sends invoices to Sage 50 and checks what arrives and what the company records. Seed stores a
 * client, a project, two final invoices and two of the three default accounts. One test adds the
 * activity income account and expects every invoice sent once, each linked to its Sage GUID; the
 * other leaves it out and expects nothing sent. Seed is also used by SageGetTests.
 */
using System;
using System.Data;
using System.Linq;
using BQPTIntegration2013;
using PeachtreeAccounting;
using Xunit;

namespace Parts.Tests
{
    [Collection("Windows")]
    public class SageSendTests
    {
        /// <summary>A client's project with two unsent invoices: 1001 from a time and an expense entry, 1002 a manual one.</summary>
        internal static void Seed(TestCompany co)
        {
            co.Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Client One')");
            co.Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Bridge', 'C1')");
            Guid regular = Guid.NewGuid(), manual = Guid.NewGuid();
            const string invoice = "INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, TransactionDate, InvoiceDate, ServiceAmt, ExpAmt, TransactionInvBillAmt, TransactionManInv, IsDraft, LastUpdated) VALUES (?, ?, 'C1', 'P1', ?, ?, ?, ?, ?, ?, 0, ?)";
            // Invoice 1001: service 200 (2.5 h × 80) and expense 36 (3 units × 10 plus 20 %
            // markup), total 236.
            co.Exec(invoice, regular, "1001", DateTime.Today, DateTime.Today, 200m, 36m, 236m, 0, DateTime.Now);
            // Invoice 1002 is manual (TransactionManInv -1), so its amount comes from its
            // ManInvDetail line.
            co.Exec(invoice, manual, "1002", DateTime.Today, DateTime.Today, 500m, 0m, 500m, -1, DateTime.Now);
            co.Exec("INSERT INTO TimeEntry (TEID, TransactionID, ProjectID, ActivityID, TEHours, TEBillRate, WUD, TEDescription, TEBill) VALUES (?, ?, 'P1', 'ACT01', 2.5, 80, 1, 'Survey', -1)", Guid.NewGuid(), regular);
            co.Exec("INSERT INTO ExpenseLog (ELID, TransactionID, ProjectID, ExpID, ElUnits, ELCost, ELMarkup, ELDescription, ELBillable) VALUES (?, ?, 'P1', 'EXP01', 3, 10, 20, 'Prints', -1)", Guid.NewGuid(), regular);
            co.Exec("INSERT INTO ManInvDetail (TransactionID, ManInvLineNum, ManInvItemID, ManInvDetailDesc, ManInvDetailAmt, ManInvDetailTaxAmt, ManInvDetailTot, ExpFlag) VALUES (?, 1, 'ACT01', 'Design', 500, 0, 500, 0)", manual);
            // Receivables and expense income accounts; the activity income account is left to each
            // test, which is how the second test leaves one out.
            co.Setting("PEACHT__INV_AR", "11000");
            co.Setting("PEACHT__EXP_GLINCOME", "40500");
        }

        /// <summary>
        /// Reads every transaction record in the Sage company, one row per invoice line.
        /// </summary>
        private static DataTable SageInvoices(TestCompany co) =>
            Company.OpenCompany(clsSageList.CompanyFile(co.Conn)).Records(PeachwIEObj.peachwIEObjTransaction);

        [Fact]
        public void SendInvoices_TransfersEachUnsentInvoiceOnceAndKeepsItsSageID()
        {
            using (var co = new TestCompany())
            {
                Seed(co);
                co.Setting("PEACHT__ACT_GLINCOME", "40000");
                BQPTIntegrationModule.Connection = co.Conn;
                using (var dialogs = new Dialogs())
                {
                    Assert.False(BQPTIntegrationModule.SendDataToPT("Invoice"));
                    // The second send finds both invoices linked and sends none.
                    Assert.False(BQPTIntegrationModule.SendDataToPT("Invoice"));
                    Assert.Equal(new[] { "VelroVio <--> Sage 50: Invoices sent to Sage 50: 2.", "VelroVio <--> Sage 50: Invoices sent to Sage 50: 0." }, dialogs.Seen);
                }
                BQPTIntegrationModule.Connection = null;
                DataTable sage = SageInvoices(co);
                var links = new[] { "1001", "1002" }.Select(n => co.Scalar("SELECT PTLinkID FROM TransactionTable WHERE TransactionInvNum = ?", n)).ToArray();
                // Each PTLinkID is stored as a bare GUID, and Sage shows it upper-cased in braces;
                // two distinct GUIDs mean two Sage invoices.
                Assert.Equal(links.Select(l => "{" + l.ToString().ToUpperInvariant() + "}"), sage.Rows.Cast<DataRow>().Select(r => (string)r["GUID"]).Distinct());
                // 1001 goes line by line (its time and its expense entry), 1002 as its manual line.
                Assert.Equal(new[] { "-200", "-36", "-500" }, sage.Rows.Cast<DataRow>().Select(r => (string)r["F42"]));

                // A joint invoice over two transactions is sent once: both get its Sage ID. Of 1004's
                // 549 entries, grouped per activity above 548, the billable one keeps its charge.
                const string more = "INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, TransactionDate, InvoiceDate, ServiceAmt, TransactionInvBillAmt, TransactionJointInv, IsDraft) VALUES (?, ?, 'C1', 'P1', ?, ?, ?, ?, ?, 0)";
                Guid[] ids = { Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid() };
                co.Exec(more, ids[0], "1003", DateTime.Today, DateTime.Today, 100m, 100m, -1);
                co.Exec(more, ids[1], "1003", DateTime.Today, DateTime.Today, 50m, 50m, -1);
                // 1003 is split over two joint transactions (-1); 1004 stands alone.
                co.Exec(more, ids[2], "1004", DateTime.Today, DateTime.Today, 200m, 200m, 0);
                // i = 0 goes to 1003's first row, i = 1 to its second, and i = 2…550 to 1004, 549
                // entries; only i < 3 are billable at 2.5 h, so 1004 gets one billable 2.5 × 80 =
                // 200 entry.
                for (int i = 0; i < 551; i++)
                    co.Exec("INSERT INTO TimeEntry (TEID, TransactionID, ProjectID, ActivityID, TEHours, TEBillRate, WUD, TEDescription, TEBill) VALUES (?, ?, 'P1', 'ACT01', ?, 80, 1, 'Survey', ?)", Guid.NewGuid(), ids[Math.Min(i, 2)], i < 3 ? 2.5 : 1, i < 3 ? -1 : 0);
                BQPTIntegrationModule.Connection = co.Conn;
                using (var dialogs = new Dialogs())
                {
                    BQPTIntegrationModule.SendDataToPT("Invoice");
                    BQPTIntegrationModule.SendDataToPT("Invoice");
                    // Two invoices, 1003 once and 1004, though three transactions were new.
                    Assert.Equal(new[] { "VelroVio <--> Sage 50: Invoices sent to Sage 50: 2.", "VelroVio <--> Sage 50: Invoices sent to Sage 50: 0." }, dialogs.Seen);
                }
                BQPTIntegrationModule.Connection = null;
                // Both joint transactions of 1003 share one Sage link.
                Assert.Equal(1, Convert.ToInt32(co.Scalar("SELECT COUNT(DISTINCT PTLinkID) FROM TransactionTable WHERE TransactionInvNum = '1003' AND PTLinkID IS NOT NULL")));
                string bigLink = "{" + co.Scalar("SELECT PTLinkID FROM TransactionTable WHERE TransactionInvNum = '1004'").ToString().ToUpperInvariant() + "}";
                // The one billable entry of 1004 reaches Sage as -200, despite the 548
                // non-billable entries.
                Assert.Contains("-200", SageInvoices(co).Rows.Cast<DataRow>().Where(r => (string)r["GUID"] == bigLink).Select(r => (string)r["F42"]));
            }
        }

        [Fact]
        public void SendInvoices_WithoutADefaultAccount_SaysSoAndSendsNothing()
        {
            using (var co = new TestCompany())
            {
                Seed(co);
                BQPTIntegrationModule.Connection = co.Conn;
                using (var dialogs = new Dialogs())
                {
                    BQPTIntegrationModule.SendDataToPT("Invoice");
                    // This message starts with a different caption from the ones shown after a
                    // send.
                    Assert.StartsWith("VelroVio <--> Sage 50 Integration: There are no default Accounts specified in Sage 50.", dialogs.Seen[0]);
                }
                BQPTIntegrationModule.Connection = null;
                // Nothing sent: neither invoice is linked, and Sage holds no transaction records.
                Assert.Equal(0, Convert.ToInt32(co.Scalar("SELECT COUNT(*) FROM TransactionTable WHERE PTLinkID IS NOT NULL")));
                Assert.Equal(0, SageInvoices(co).Rows.Count);
            }
        }
    }
}
