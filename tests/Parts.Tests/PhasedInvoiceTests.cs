/*
 * Drives the phased-invoice form end to end against a test company. A project with one phase and
 * the service-tax settings are stored, and once the form shows, its handler fills the form and
 * clicks create. The transaction row written is then read back by the GUID the form leaves in the
 * journal form's ls_LinkID. Each theory row checks how the tax ceiling setting bounds the 20 %
 * tax.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using BQPhasedInv2013;
using Xunit;

namespace Parts.Tests
{
    [Collection("Windows")]
    public class PhasedInvoiceTests
    {
        /// <summary>Stands for the program's project-journal form: its public fields, closed as soon as it shows.</summary>
        public class JournalForm : Form
        {
            /// <summary>
            /// FrmPhasedInv is handed this form and fills ls_LinkID and ls_ProjectID, which the
            /// test reads back afterwards.
            /// </summary>
            public bool bInsertMode = true;
            public string ls_ProjectID = "", ls_LinkID = "", ls_EmployeeID = "";
            public int ln_JournalType = 6;

            protected override void OnShown(EventArgs e)
            {
                base.OnShown(e);
                // Closing as soon as it shows lets any show of the journal form return at once, so
                // nothing waits for input.
                Close();
            }
        }

        // Phase amount 750 and expenses 200, service tax 20 %: tax 150, total 1100.
        [Theory]
        [InlineData("100", 100, 1050)]
        [InlineData("200", 150, 1100)]
        [InlineData("0", 150, 1100)]
        public void PhasedInvoice_IsRecordedWithItsServiceTaxCappedAtTheCeiling(string ceiling, decimal tax, decimal total)
        {
            using (var co = new TestCompany())
            {
                co.Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('BRIDGE', 'Bridge', 'C1')");
                // The phase row has no ClientID of its own, yet C1 is expected on the transaction,
                // so the client comes through the parent project BRIDGE.
                co.Exec("INSERT INTO Project (ProjectID, ProjectName, ParentProjectID) VALUES ('BRIDGE:DESIGN', 'Design', 'BRIDGE')");
                co.Setting("TAX_MAINSERVICETAX", "20");
                // Ceiling 100 cuts the 150 tax to 100, so the total is 750 + 200 + 100 = 1050;
                // ceiling 200 leaves 150; ceiling 0 is expected to apply no cap at all.
                co.Setting("TAX_MAINSERVICETAXCEILING", ceiling);
                var journal = new JournalForm();
                var form = new FrmPhasedInv(journal) { ConnectString = co.ConnectString };
                form.Shown += (s, e) =>
                {
                    ((ComboBox)form.Controls["cmbProject"]).SelectedValue = "BRIDGE";
                    ((ComboBox)form.Controls["cmbPhase"]).SelectedValue = "BRIDGE:DESIGN";
                    form.Controls["txtAmount"].Text = "750";
                    form.Controls["txtExpenses"].Text = "200";
                    ((Button)form.Controls["cmdCreate"]).PerformClick();
                    // Closes the form if creating left it open, so LaunchMe can return.
                    if (form.Visible) form.Close();
                };
                using (var dialogs = new Dialogs(typeof(FrmPhasedInv), typeof(JournalForm)))
                {
                    form.LaunchMe(true, false, "ADMIN", "BQ2013", "", "");
                    Assert.Empty(dialogs.Seen);
                }
                // The transaction is recorded under the phase BRIDGE:DESIGN, not under its parent
                // project.
                Assert.Equal(new object[] { "BRIDGE:DESIGN", "C1", tax, total }, new[] { "ProjectID", "ClientID", "MainServiceTaxAmt", "TransactionInvBillAmt" }
                    .Select(c => co.Scalar("SELECT " + c + " FROM TransactionTable WHERE TransactionID = ?", new Guid(journal.ls_LinkID))));
                Assert.Equal("BRIDGE:DESIGN", journal.ls_ProjectID);
            }
        }
    }
}
