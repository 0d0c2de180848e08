/*
 * Bills one phase of a project. The project list shows only projects that other projects name as
 * their parent, and choosing one fills the phase list with its children. Load opens a connection
 * kept for the form's life, reads the tax rates and ceilings, and proposes the next invoice
 * number. fp_Compute turns the entered amounts into taxes and a total, both for the live summary
 * and for Create. Create checks the entries, inserts one TransactionTable row, then hands the
 * row's GUID and the phase to the journal form.
 */
namespace BQPhasedInv2013
{
    using System;
    using System.Data;
    using System.Data.OleDb;
    using System.Drawing;
    using System.Globalization;
    using System.Linq;
    using System.Windows.Forms;
    using Microsoft.VisualBasic.CompilerServices;

    /// <summary>
    /// Bills one phase of a phased project (a project whose phases are projects naming it as
    /// their parent): the phase amount and expenses billed, the main service and main expense
    /// taxes at the company's rates, capped at the company's ceilings (settings TAX_MAINSERVICETAX,
    /// TAX_MAINEXPENSETAX in percent, TAX_MAINSERVICETAXCEILING, TAX_MAINEXPENSETAXCEILING in
    /// BQSTABLE). The invoice is written to TransactionTable, then the project-journal form the
    /// caller gave records it in the phase's journal (ls_ProjectID, ls_LinkID set late-bound).
    /// </summary>
    public partial class FrmPhasedInv
    {
        /// <summary>
        /// May be null, in which case Create skips the journal step.
        /// </summary>
        private readonly Form fo_Journal;
        private OleDbConnection fo_Conn;
        private string fs_UserID = "";
        private DataTable fdt_Projects;
        /// <summary>
        /// Read once at load, so changes to BQSTABLE made while the form is open are not seen.
        /// </summary>
        private decimal decMSTCeil, decMETCeil;

        public FrmPhasedInv(Form pJournalForm)
        {
            InitializeComponent();
            fo_Journal = pJournalForm;
        }

        /// <summary>The company database.</summary>
        public string ConnectString { get; set; } = "";
        public Color FormBackColor { get; set; } = SystemColors.Control;

        /// <summary>Opens the form (modally when pbModal) for the user.</summary>
        public void LaunchMe(bool pbModal, bool pbSecurityOn, string pUserID, string pProduct, string pRegistryKey, string pHelpFile)
        {
            // A null user ID becomes empty; it is later written as SubmittedBy.
            fs_UserID = pUserID ?? "";
            BackColor = FormBackColor;
            if (pbModal) ShowDialog();
            else Show();
        }

        private OleDbCommand ff_Command(string pSQL, params object[] pValues)
        {
            var cmd = new OleDbCommand(pSQL, fo_Conn);
            // OleDb parameters are positional, so the values must come in the order of the
            // question marks in pSQL.
            foreach (object value in pValues) cmd.Parameters.AddWithValue("?", value);
            return cmd;
        }

        private decimal ff_Setting(string pKey)
        {
            // A missing row or a null value gives an empty string, and so a rate or ceiling of 0.
            using (OleDbCommand cmd = ff_Command("SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", "TAX_" + pKey))
                return ff_Amount(Convert.ToString(cmd.ExecuteScalar()));
        }

        private static decimal ff_Amount(string pText)
        {
            decimal value;
            // Parsed in the current culture with thousands separators allowed. Text that fails to
            // parse, such as text with a currency symbol, counts as 0.
            return decimal.TryParse(pText, NumberStyles.Number, CultureInfo.CurrentCulture, out value) ? value : 0m;
        }

        private void FrmPhasedInv_Load(object sender, EventArgs e)
        {
            // Opened here and kept open until FormClosed, because every command built by
            // ff_Command uses it.
            fo_Conn = new OleDbConnection(ConnectString);
            fo_Conn.Open();
            decMSTCeil = ff_Setting("MAINSERVICETAXCEILING");
            decMETCeil = ff_Setting("MAINEXPENSETAXCEILING");
            txtMSTRate.Text = ff_Setting("MAINSERVICETAX").ToString();
            txtMETRate.Text = ff_Setting("MAINEXPENSETAX").ToString();
            fdt_Projects = new DataTable();
            using (var adapter = new OleDbDataAdapter(new OleDbCommand("SELECT ProjectID, ProjectName, ParentProjectID, ClientID FROM Project ORDER BY ProjectID", fo_Conn)))
                adapter.Fill(fdt_Projects);
            // A computed column: a project P1 named Main shows as "P1  Main", and a null name
            // leaves just the ID and two spaces.
            fdt_Projects.Columns.Add("Caption", typeof(string), "ProjectID + '  ' + IsNull(ProjectName, '')");
            string phased = string.Join(", ", fdt_Projects.Select("ParentProjectID <> ''").Select(c => ff_Quote(c["ParentProjectID"])).Distinct());
            cmbProject.DisplayMember = cmbPhase.DisplayMember = "Caption";
            cmbProject.ValueMember = cmbPhase.ValueMember = "ProjectID";
            // When no project is a parent, the filter 1 = 0 gives an empty list, because an empty
            // IN () would not parse.
            cmbProject.DataSource = new DataView(fdt_Projects, phased == "" ? "1 = 0" : "ProjectID IN (" + phased + ")", "ProjectID", DataViewRowState.CurrentRows);
            dtInvDate.Value = DateTime.Today;
            using (var adapter = new OleDbDataAdapter(new OleDbCommand("SELECT TransactionInvNum FROM TransactionTable", fo_Conn)))
            {
                var numbers = new DataTable();
                adapter.Fill(numbers);
                long n;
                // The proposed number is the highest numeric invoice number plus one. Non-numeric
                // or null numbers count as 0, and an empty table gives 1; for example, 1001, A7
                // and 1002 propose 1003.
                txtInvNum.Text = (numbers.Rows.Cast<DataRow>().Select(r => long.TryParse(r[0] + "", out n) ? n : 0).DefaultIfEmpty(0).Max() + 1).ToString();
            }
            fp_Amounts_Changed(this, EventArgs.Empty);
        }

        private static string ff_Quote(object pValue)
        {
            // Single quotes are doubled for the DataView filter, so A'1 becomes 'A''1' and null
            // becomes ''.
            return "'" + (pValue + "").Replace("'", "''") + "'";
        }

        private void cmbProject_SelectedIndexChanged(object sender, EventArgs e)
        {
            cmbPhase.DataSource = new DataView(fdt_Projects, "ParentProjectID = " + ff_Quote(cmbProject.SelectedValue ?? ""), "ProjectID", DataViewRowState.CurrentRows);
        }

        /// <summary>The bill for what is entered: service and expense amounts, the two taxes and the total, the ceilings applied.</summary>
        private void fp_Compute(out decimal pService, out decimal pExpenses, out string strMST, out string strMET, out string strBillAmt)
        {
            pService = ff_Amount(txtAmount.Text);
            pExpenses = ff_Amount(txtExpenses.Text);
            // Math.Round uses banker's rounding here, so 0.125 becomes 0.12. For example, 1000 at
            // 7.5 percent gives a service tax of 75.00, and with 200 expenses at 10 percent the
            // total before the ceiling step is 1295.00.
            decimal mst = Math.Round(pService * ff_Amount(txtMSTRate.Text) / 100m, 2);
            decimal met = Math.Round(pExpenses * ff_Amount(txtMETRate.Text) / 100m, 2);
            strMST = mst.ToString();
            strMET = met.ToString();
            strBillAmt = (pService + pExpenses + mst + met).ToString();
            // The three strings are passed by reference, so this step can replace them after the
            // rates are applied.
            fp_ApplyTaxCeiling(ref strMST, ref strMET, ref strBillAmt);
        }

        private void fp_Amounts_Changed(object sender, EventArgs e)
        {
            decimal service, expenses;
            string mst, met, bill;
            fp_Compute(out service, out expenses, out mst, out met, out bill);
            // Convert.ToDecimal parses the strings in the current culture, which matches how
            // ToString wrote them.
            lblTotals.Text = string.Format("Services {0:N2}   Expenses {1:N2}\r\nService tax {2:N2}   Expense tax {3:N2}\r\nInvoice total {4:N2}",
                service, expenses, Convert.ToDecimal(mst), Convert.ToDecimal(met), Convert.ToDecimal(bill));
        }

        private void cmdCreate_Click(object sender, EventArgs e)
        {
            decimal service, expenses;
            string mst, met, bill;
            fp_Compute(out service, out expenses, out mst, out met, out bill);
            string phase = cmbPhase.SelectedValue as string ?? "";
            string message = "";
            // The checks run in order and only the first failure is shown; the duplicate-number
            // query runs only when all the other checks pass.
            if (phase == "") message = "Please choose a phased project and the phase to bill.";
            else if (service <= 0m) message = "Please enter the phase amount being billed.";
            else if (txtInvNum.Text.Trim() == "") message = "Please enter the invoice number.";
            else
                using (OleDbCommand cmd = ff_Command("SELECT COUNT(*) FROM TransactionTable WHERE TransactionInvNum = ?", txtInvNum.Text.Trim()))
                    if (Convert.ToInt32(cmd.ExecuteScalar()) > 0) message = "The invoice number already exists.";
            if (message != "")
            {
                MessageBox.Show(message, Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // Finds the phase row ignoring case; the phase was picked from this table, so a row
            // exists.
            DataRow project = fdt_Projects.Select().First(p => string.Equals(p["ProjectID"] + "", phase, StringComparison.OrdinalIgnoreCase));
            string client = project["ClientID"] + "";
            // When the phase has no client, the chosen parent project's ClientID is used, or an
            // empty string if that has none too.
            if (client == "") client = fdt_Projects.Select().Where(p => string.Equals(p["ProjectID"] + "", cmbProject.SelectedValue as string, StringComparison.OrdinalIgnoreCase)).Select(p => p["ClientID"] + "").FirstOrDefault() ?? "";
            Guid transaction = Guid.NewGuid();
            // Both dates get the picker's date without its time, and the manual-invoice and draft
            // flags are fixed at 0, which leaves 13 values for the 13 placeholders.
            using (OleDbCommand cmd = ff_Command("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, TransactionDate, InvoiceDate, ServiceAmt, ExpAmt, MainServiceTaxAmt, MainExpenseTaxAmt, TransactionInvBillAmt, TransactionManInv, IsDraft, SubmittedBy, LastUpdated) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 0, 0, ?, ?)",
                transaction, txtInvNum.Text.Trim(), client, phase, dtInvDate.Value.Date, dtInvDate.Value.Date, service, expenses, Convert.ToDecimal(mst), Convert.ToDecimal(met), Convert.ToDecimal(bill), fs_UserID, DateTime.Now))
                cmd.ExecuteNonQuery();
            if (fo_Journal != null)
            {
                // These are set by name at run time, so the journal form must expose ls_ProjectID
                // and ls_LinkID or the call throws.
                NewLateBinding.LateSet(fo_Journal, null, "ls_ProjectID", new object[] { phase }, null, null);
                NewLateBinding.LateSet(fo_Journal, null, "ls_LinkID", new object[] { transaction.ToString() }, null, null);
                // The invoice row is already saved, so the journal's outcome does not change the
                // OK result.
                fo_Journal.ShowDialog(this);
            }
            DialogResult = DialogResult.OK;
            Close();
        }

        private void FrmPhasedInv_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Null when Load never ran.
            if (fo_Conn != null) fo_Conn.Close();
        }
    }
}
