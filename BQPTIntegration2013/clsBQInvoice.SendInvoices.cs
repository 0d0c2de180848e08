/*
 * Sends unsent invoices from the local TransactionTable to Peachtree, either in bulk with a
 * progress form or only for the transactions named by LinkID. The selection groups rows into one
 * record per invoice number. Each record is first offered to ff_TransferRegularInvoice; otherwise
 * it is written as comma-separated lines to a CSV file in the startup folder and fed to the
 * Peachtree transaction importer. Manual invoices use their detail rows in ManInv.csv, and the
 * rest get one line per non-zero amount in Inv.csv. The GUID the import returns is written back as
 * PTLinkID on the invoice's rows, found through the WHERE text kept in fsSendWhere, which keeps
 * them out of the next bulk selection.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using BQInstrument2013;
using PeachtreeAccounting;

namespace BQPTIntegration2013.BQInvoice
{
	public partial class clsBQInvoice : BQPTMain
	{
		/// <summary>
		/// BQConn is the local database connection and pApplicaion the late-bound Peachtree
		/// application. objProg is touched only in bulk mode, when LinkID is null or empty.
		/// FilterString is raw SQL added with AND in bulk mode and ignored when LinkID is set.
		/// Nothing is returned: a failing invoice is logged and the loop moves on, and a confirmed
		/// cancel returns early.
		/// </summary>
		public void SendInvoices(ref OleDbConnection BQConn, ref object pApplicaion, ref frmProgess objProg, string FilterString = "", string LinkID = null)
		{
			// Reset at the start of each invoice and set only by the two cost-plus contract types;
			// it decides whether a separate fixed fee line is written.
			bool isCostPlusInvoice = false;
			// (LinkID ?? "") == "" treats null and empty the same; every progress-form update, the
			// extra filters and the final timestamp are tied to this bulk-mode test.
			if ((LinkID ?? "") == "")
			{
				objProg.lblProgress.Text = "Processing Invoices";
				// DoEvents lets the new label paint before the slower settings and table loads
				// begin.
				Application.DoEvents();
			}
			// Only the exact text "True" stops the send; the default "0" and any other value carry
			// on. Returning here also skips the sync timestamp at the end.
			if (GlbProc.gf_GetSettings("PEACHT", "INV_SEND_DONOT", ref BQConn, "0") == "True")
			{
				return;
			}

            // dsItem and dsClient are class fields that GetItemID and GetClientIDByGUID search
            // later when local item and client IDs are mapped to Peachtree IDs, so they must be
            // loaded before the loop. They are loaded even when the account check below then stops
            // the send.
            dsItem = GetItemTable(ref pApplicaion);
            dsClient = GetClientDataSet(ref BQConn, ref pApplicaion);

            string ActDefault;
            string ActAccount;
            string SQL;
            DataTable dsInvoice;
            string AccountsReceivableDefault;
            string ProjectAccountsReceivable;
            string InvoiceID;
            string taxableFlag;
            int nCounter;
            string InvoiceClient;
            string InvoiceProject;
            int InvoiceCount;
            string Retainer;
            string TransactionDate;
            string InvoiceDate;
            string TransactionInvBillAmt;
            // TransactionInvNum must start assigned because the catch block at the end of the loop
            // reads it, and the compiler needs a definite value there.
            string TransactionInvNum = string.Empty;
            string TransactionManInv = string.Empty;
            string TransactionManInvMiscAmt = string.Empty;
            string TransactionManInvPaidToday = string.Empty;
            string TransactionInvDiscount = string.Empty;
            string TransactionInvRetainerApplied = string.Empty;

            string TransferServiceIncome;
            string TransferExpenseIncome;
            string ServiceAmt;
            string ExpAmt;
            string ServiceTaxAmt;
            string ExpTaxAmt;
            string MainServiceTaxAmt;
            string MainExpenseTaxAmt;
            string UpdateFlag;
            string sUpdateTransaction;
            string TransactionJointInv = string.Empty;
            string sManInvSQL;
            string sDefaultProjAccs;

            string strOverWrite = GlbProc.gf_GetSettings("PEACHT", "INV_SEND_OVERWRITE", ref BQConn, "3");
            // All three accounts default to an empty string, so a missing setting yields "" and
            // trips the check below.
            AccountsReceivableDefault = GlbProc.gf_GetSettings("PEACHT", "_INV_AR", ref BQConn, "");
            TransferServiceIncome = GlbProc.gf_GetSettings("PEACHT", "_ACT_GLINCOME", ref BQConn, "");
            TransferExpenseIncome = GlbProc.gf_GetSettings("PEACHT", "_EXP_GLINCOME", ref BQConn, "");

            // The non-short-circuit | tests all three values. If any one is empty, only the
            // message is shown and nothing is sent. All the work, including the final timestamp,
            // sits in the else branch.
            if (AccountsReceivableDefault == string.Empty | TransferServiceIncome == string.Empty | TransferExpenseIncome == string.Empty)
            {
                string sMessage = "There are no default Accounts specified in Sage 50.\r\n";
                sMessage += "Please Set these  accounts in Sync. Setting in order to transfer invoices from VelroVio to Sage 50";
                MessageBox.Show(sMessage, "VelroVio <--> Sage 50 Integration", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                // The provider name is compared case-sensitively to "JET"; any other value gets
                // the second query. Grouping merges the rows of one invoice number: amounts spread
                // over rows are summed, and single-valued columns use MAX to pick one value.
                // Example: two rows of invoice 1001 with ServiceAmt 100 and 250 give one record
                // with ServiceAmt 350.
                if (Operators.CompareString(bqDataProvider, "JET", false) == 0)
                // Selects all Invoices where they have not been previously sent to PT
                {
                    // Put all 'SUM' fields above (Grid <> report) --> Will Get the sums of most invoices
                    // Put all 'MAX' fields below (Grid = Report) --> Will get the max values of most invoices. This is used because there is only 1 report per Invoice, so Max Values have to be used
                    // Put all regular values in Group By clause
                    SQL = "SELECT  SUM(TransactionTable.InvRetainerAmtApplied) AS InvRetainerAmtApplied, ";
                    // MAX picks one TransactionID out of the grouped rows. That single ID becomes
                    // InvoiceID, used for the manual detail lookup and the write-back; the other
                    // rows with the same number are reached through fsSendWhere in the UPDATE.
                    SQL += " MAX(TransactionTable.TransactionID) AS TransactionID,";
                    SQL += " Max(TransactionTable.ClientID) AS ClientID, ";
                    SQL += " Max(TransactionTable.ProjectID) AS ProjectID, ";
                    SQL += " Max(TransactionTable.TransactionDate) AS TransactionDate, ";
                    SQL += " Max(TransactionTable.InvoiceDate) AS InvoiceDate, ";
                    SQL += " Sum(TransactionTable.TransactionInvBillAmt) AS TransactionInvBillAmt, ";
                    SQL += " Max(TransactionTable.TransactionInvNum) AS TransactionInvNum, ";
                    SQL += " Max(TransactionTable.TransactionManInv) AS TransactionManInv,";
                    SQL += " Sum(TransactionTable.ServiceAmt) AS ServiceAmt,";
                    SQL += " Sum(TransactionTable.ServiceTaxAmt) AS ServiceTaxAmt, ";
                    SQL += " Sum(TransactionTable.ExpAmt) AS ExpAmt, Sum(TransactionTable.ExpTaxAmt) AS ExpTaxAmt,";
                    SQL += " Sum(TransactionTable.MainServiceTaxAmt) AS MainServiceTaxAmt, ";
                    SQL += " Sum(TransactionTable.MainExpenseTaxAmt) AS MainExpenseTaxAmt,";
                    SQL += " Max(TransactionTable.TransactionManInvMiscAmt) AS TransactionManInvMiscAmt,";
                    SQL += " Sum(TransactionTable.TransactionManInvPaidToday) AS TransactionManInvPaidToday, ";
                    SQL += " Sum(TransactionTable.TransactionInvDiscount) AS TransactionInvDiscount, ";
                    SQL += " Max(TransactionTable.LastUpdated) AS LastUpdated, ";
                    SQL += " MAX(TransactionTable.PTLinkID) AS PTLinkID, ";
                    SQL += " MAX(TransactionTable.FixedFee) AS FixedFee, ";
                    SQL += " MAX(TransactionTable.TransactionJointInv) AS TransactionJointInv, ";
                    SQL += " MAX(TransactionTable.isLateFeeInvoice) AS isLateFeeInvoice, ";
                    SQL += " MAX(TransactionTable.ProjectPO) AS ProjectPO ";
                    SQL += " FROM TransactionTable ";
                }
                else
                {
                    // Put all 'SUM' fields above (Grid <> report) --> Will Get the sums of most invoices
                    // Put all 'MAX' fields below (Grid = Report) --> Will get the max values of most invoices. This is used because there is only 1 report per Invoice, so Max Values have to be used
                    // Put all regular values in Group By clause
                    SQL = "SELECT  SUM(TransactionTable.InvRetainerAmtApplied) AS InvRetainerAmtApplied, ";
                    // Here the GUID columns are cast to varchar(255) before MAX, so MAX compares
                    // text and the value comes back as a string; the JET query applies MAX to the
                    // columns directly.
                    SQL += " Max(cast(TransactionTable.TransactionID AS varchar(255))) as TransactionID,";
                    SQL += " Max(TransactionTable.ClientID) AS ClientID, ";
                    SQL += " Max(TransactionTable.ProjectID) AS ProjectID, ";
                    SQL += " Max(TransactionTable.TransactionDate) AS TransactionDate, ";
                    SQL += " Max(TransactionTable.InvoiceDate) AS InvoiceDate, ";
                    SQL += " Sum(TransactionTable.TransactionInvBillAmt) AS TransactionInvBillAmt, ";
                    SQL += " Max(TransactionTable.TransactionInvNum) AS TransactionInvNum, ";
                    SQL += " Max(TransactionTable.TransactionManInv) AS TransactionManInv,";
                    SQL += " Sum(TransactionTable.ServiceAmt) AS ServiceAmt,";
                    SQL += " Sum(TransactionTable.ServiceTaxAmt) AS ServiceTaxAmt, ";
                    SQL += " Sum(TransactionTable.ExpAmt) AS ExpAmt, Sum(TransactionTable.ExpTaxAmt) AS ExpTaxAmt,";
                    SQL += " Sum(TransactionTable.MainServiceTaxAmt) AS MainServiceTaxAmt, ";
                    SQL += " Sum(TransactionTable.MainExpenseTaxAmt) AS MainExpenseTaxAmt,";
                    SQL += " Max(TransactionTable.TransactionManInvMiscAmt) AS TransactionManInvMiscAmt,";
                    SQL += " Sum(TransactionTable.TransactionManInvPaidToday) AS TransactionManInvPaidToday, ";
                    SQL += " Sum(TransactionTable.TransactionInvDiscount) AS TransactionInvDiscount, ";
                    SQL += " Max(TransactionTable.LastUpdated) AS LastUpdated, ";
                    SQL += " Max(cast(TransactionTable.PTLinkID as varchar(255))) as PTLinkID,  ";
                    SQL += " MAX(TransactionTable.FixedFee) AS FixedFee, ";
                    SQL += " MAX(TransactionTable.TransactionJointInv) AS TransactionJointInv, ";
                    SQL += " MAX(TransactionTable.isLateFeeInvoice) AS isLateFeeInvoice, ";
                    SQL += " MAX(TransactionTable.ProjectPO) AS ProjectPO ";
                    SQL += " FROM TransactionTable ";
                }

                // With a LinkID, the WHERE clause holds only the TransactionID condition built by
                // gf_AppendSQLUpdateString. None of the paid, draft or link tests below apply, so
                // an already-linked transaction is selected and sent again.
                if ((LinkID ?? "") == "")
                {
                    if (Operators.CompareString(bqDataProvider, "JET", false) == 0)
                    {
                        // This condition holds for every row. It still puts "WHERE " into the text
                        // for the substring step below and lets each later condition begin with
                        // AND. Both providers get the same text.
                        SQL += "WHERE (LastUpdated IS NULL OR LastUpdated IS NOT NULL) ";
                    }
                    else
                    {
                        SQL += "WHERE (LastUpdated IS NULL OR LastUpdated IS NOT NULL) ";
                    }

                    // Bulk mode keeps only unpaid rows (no PAYID), non-draft rows, rows whose
                    // invoice number is not '0', and rows not yet linked. Sent rows receive a
                    // PTLinkID, so each bulk run picks up only what earlier runs skipped or failed
                    // to send.
                    SQL += "AND (PAYID IS NULL) AND (IsDraft IS NULL OR IsDraft = 0) ";
                    SQL += "AND (TransactionInvNum <> '0' AND (PTLinkID is NULL) ) ";
                }
                else
                    SQL += "WHERE (" + GlbProc.gf_AppendSQLUpdateString("TransactionID", LinkID, "Guid", bqDataProvider) + ") ";

                // Both extra filters apply only in bulk mode. FilterString is added exactly as
                // given, so it must be a complete SQL condition.
                if ((LinkID ?? "") == "")
                {
                    // Adding filter string from Transfer filter form
                    if (Operators.CompareString(FilterString, "", false) != 0)
                        SQL = SQL + " AND " + FilterString;

                    // Adding filter string from Peachtree Setup
                    var InvFilterString = GlbProc.gf_BuildSendFilterString("INV", ref BQConn, bqDataProvider);
                    // An empty string from gf_BuildSendFilterString adds nothing.
                    if (Operators.CompareString(InvFilterString, "", false) != 0)
                        SQL = SQL + " AND " + InvFilterString;
                }


                // fsSendWhere is a class field holding everything after the first "WHERE ", taken
                // before GROUP BY and ";" are added. Example: "... FROM TransactionTable WHERE (A)
                // AND (B)" leaves "(A) AND (B)". The write-back UPDATE reuses it so that it
                // reaches the same rows the selection grouped.
                fsSendWhere = SQL.Substring(SQL.IndexOf("WHERE ") + 6);

                if (Operators.CompareString(bqDataProvider, "JET", false) == 0)
                {
                    // Gives one result row per distinct TransactionInvNum. Rows sharing a number
                    // are merged even when other columns differ, and MAX then picks one of their
                    // values.
                    SQL = SQL + " GROUP BY TransactionTable.TransactionInvNum";
                }
                else
                {
                    SQL += " GROUP BY TransactionTable.TransactionInvNum";
                }

                SQL += ";";
                // dsInvoice holds the grouped records; the loop below indexes it by position.
                dsInvoice = GlbProc.gf_GetDataTable(ref BQConn, SQL);

                // fdsBQClients (clients that already have a PTLinkID) and fdsPTProjects are class
                // fields loaded before the loop; this method does not read them again itself.
                fdsBQClients = GlbProc.gf_GetDataTable(ref BQConn, "SELECT ClientID, PTLinkID FROM Client WHERE PTLinkID IS NOT NULL;");
                fdsPTProjects = GetProjectDataSet(ref BQConn, ref pApplicaion);

                BQPTIntegration2013.BQClient.clsBQClient bClient = new BQPTIntegration2013.BQClient.clsBQClient();

                // The count is fixed here, and the loop walks this snapshot even though rows get
                // linked while it runs.
                InvoiceCount = dsInvoice.Rows.Count;

                if ((LinkID ?? "") == "")
                {
                    // The bar's Value is set to nCounter at the top of each pass, so it runs from
                    // 0 to InvoiceCount - 1 and stays within Maximum.
                    objProg.prgBar.Maximum = InvoiceCount;
                }

                DateTime Startime = DateTime.Now;
                // ActDefault is the last-resort item ID for a manual detail row whose item has no
                // Peachtree mapping and no ID of its own.
                ActDefault = "Act:BQ";
                // Now check to see if an activity has been created within Sage 50 for "Act:BQ"
                sendDefaultActivity("Act:BQ", ref pApplicaion, TransferServiceIncome, "");
                // The fixed item IDs that the CSV lines name (Act:Discount, Fixed Fee,
                // BQServiceAmt and the tax items) are sent before any invoice, so they exist
                // before an import refers to them. Act:BQ, Act:Discount and Fixed Fee all use the
                // service income account.
                sendDefaultActivity("Act:Discount", ref pApplicaion, TransferServiceIncome, "");
                sendDefaultActivity("Fixed Fee", ref pApplicaion, TransferServiceIncome, "Fixed Fee");

                // service amount
                ActAccount = TransferServiceIncome;
                sendDefaultActivity("BQServiceAmt", ref pApplicaion, ActAccount, "BQServiceAmt");

                // service tax amount
                ActAccount = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ST", ref BQConn, "");
                // Each tax item uses its own setting and falls back to service income when that
                // setting is empty. Example: with _INV_GL_ST unset, BQServiceTaxAmt is posted to
                // TransferServiceIncome. The main service tax item follows the same rule with
                // _INV_GL_MST.
                if (ActAccount == "")
                    ActAccount = TransferServiceIncome;
                sendDefaultActivity("BQServiceTaxAmt", ref pApplicaion, ActAccount, "BQServiceTaxAmt");

                // main service tax amount 
                ActAccount = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MST", ref BQConn, "");
                if (ActAccount == "")
                    ActAccount = TransferServiceIncome;
                sendDefaultActivity("BQMainServiceTaxAmt", ref pApplicaion, ActAccount, "BQMainServiceTaxAmt");

                // The expense-side items go through clsBQExpenses in the same way. "Expense" has
                // no account and no description; the other three use the expense income account or
                // their own setting.
                BQPTIntegration2013.BQExpenses.clsBQExpenses bqExpenses = new BQPTIntegration2013.BQExpenses.clsBQExpenses();
                bqExpenses.sendDefaultExpense("Expense", ref pApplicaion, ref BQConn, "", "");

                ActAccount = TransferExpenseIncome;
                bqExpenses.sendDefaultExpense("BQExpenseAmt", ref pApplicaion, ref BQConn, ActAccount, "BQExpenseAmt");

                // Example: with _INV_GL_ET unset, BQExpenseTaxAmt falls back to
                // TransferExpenseIncome; _INV_GL_MET works the same way for the main expense tax
                // item.
                ActAccount = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ET", ref BQConn, "");
                if (ActAccount == "")
                    ActAccount = TransferExpenseIncome;
                bqExpenses.sendDefaultExpense("BQExpenseTaxAmt", ref pApplicaion, ref BQConn, ActAccount, "BQExpenseTaxAmt");

                ActAccount = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MET", ref BQConn, "");
                if (ActAccount == "")
                    ActAccount = TransferExpenseIncome;
                bqExpenses.sendDefaultExpense("BQMainExpenseTaxAmt", ref pApplicaion, ref BQConn, ActAccount, "BQMainExpenseTaxAmt");

                bqExpenses = null;

                // for each invoice
                for (nCounter = 0; nCounter <= InvoiceCount - 1; nCounter++)
                {
                    // Each invoice runs in its own try. Any exception is logged by the catch at
                    // the end with the invoice number, and the loop carries on. The failed invoice
                    // gets no PTLinkID and is selected again in the next bulk run. The continue
                    // statements inside also skip the write-back, with the same effect.
                    try
                    {
                        if ((LinkID ?? "") == "")
                        {
                            // Cancel is checked once per invoice, so it takes effect only between
                            // invoices. Answering No resets CancelStatus to 0. Answering Yes sets
                            // CancelPressed and returns at once: invoices already sent stay
                            // linked, and the sync timestamp at the end is not written.
                            if (objProg.CancelStatus > 0)
                            {
                                if (Interaction.MsgBox("Are you sure you want to cancel?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Confirmation") == MsgBoxResult.Yes)
                                {
                                    CancelPressed = true;
                                    return;
                                }
                                else
                                    objProg.CancelStatus = 0;
                            }
                        }

                        // Resetting is needed because several fields below are assigned only when
                        // their column is not DBNull; without it, a null in this invoice would
                        // keep the previous invoice's value. Clearing TransactionInvNum also means
                        // a failure before it is read logs an empty invoice number.
                        UpdateFlag = "";
                        InvoiceID = "";
                        InvoiceProject = "";
                        TransactionDate = "";
                        InvoiceDate = "";
                        TransactionInvBillAmt = "";
                        TransactionInvNum = "";
                        TransactionManInv = "";
                        InvoiceClient = "";
                        ServiceAmt = "";
                        ExpAmt = "";
                        ServiceTaxAmt = "";
                        ExpTaxAmt = "";
                        MainServiceTaxAmt = "";
                        MainExpenseTaxAmt = "";
                        TransactionManInvMiscAmt = "";
                        TransactionManInvPaidToday = "";
                        TransactionInvDiscount = "";
                        TransactionInvRetainerApplied = "";
                        Retainer = "";
                        taxableFlag = "";
                        TransactionJointInv = "";
                        isCostPlusInvoice = false;

                        if ((LinkID ?? "") == "")
                        {
                            // gf_CalcTimeLeft receives the start time, the current index and the
                            // total. DoEvents lets the progress form repaint and handle input
                            // between invoices.
                            objProg.lblProgress.Text = "Processing Invoices " + GlbProc.gf_CalcTimeLeft(Startime, nCounter, InvoiceCount);
                            objProg.prgBar.Value = nCounter;
                            Application.DoEvents();
                        }

                        // Concatenating with "" turns DBNull into an empty string, so a missing PO
                        // becomes "" instead of throwing. The PO ends up as the last CSV column.
                        string sProjPO = dsInvoice.Rows[nCounter]["ProjectPO"] + "";

                        // InvoiceID is the text of the single TransactionID picked by MAX. It is
                        // later wrapped in braces for the manual detail query and passed to
                        // gf_AppendSQLUpdateString for the write-back.
                        InvoiceID = dsInvoice.Rows[nCounter]["TransactionID"].ToString();
                        InvoiceClient = dsInvoice.Rows[nCounter]["ClientID"] + "";
                        // Trimmed, so padded IDs still match in the Project lookups that follow.
                        InvoiceProject = Strings.Trim(dsInvoice.Rows[nCounter]["ProjectID"] + "");

                        // SubProjCaption keeps the VelroVio project ID for account lookups.
                        // InvoiceProject may be replaced below by the Sage link ID.
                        string SubProjCaption = InvoiceProject;

                        // The AR account comes from the project setting with the global default as
                        // fallback, resolved from the local project ID before it can be replaced.
                        // Each regular CSV line resolves it again from SubProjCaption.
                        ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(InvoiceProject, "_INV_AR", ref BQConn);
                        if (Operators.CompareString(ProjectAccountsReceivable, "", false) == 0)
                            ProjectAccountsReceivable = AccountsReceivableDefault;


                        // When the project has a PTLinkID, that value replaces InvoiceProject and
                        // is what the CSV writes in the project column. Single quotes are doubled
                        // to keep the SQL literal intact, so O'Neil becomes O''Neil.
                        sManInvSQL = "SELECT PTLinkID FROM Project WHERE ProjectID = '" + InvoiceProject.Replace("'", "''") + "';";
                        sManInvSQL = GlbProc.gf_ExecuteQueryScalar(sManInvSQL, ref BQConn);
                        if (Operators.CompareString(sManInvSQL, "", false) != 0)
                        {
                            InvoiceProject = sManInvSQL;
                        }

                        // various settings
                        SQL = "SELECT ProjectCode,IsPeachtreeProject,ParentProjectID FROM Project WHERE ProjectID = '" + Strings.Trim(dsInvoice.Rows[nCounter]["ProjectID"] + "").Replace("'", "''") + "';";
                        // This query takes the row's ProjectID again rather than InvoiceProject,
                        // which may already hold the link ID.
                        DataTable dsProject = GlbProc.gf_GetDataTable(ref BQConn, SQL);

                        // With no project row the invoice is skipped: no CSV line and no
                        // write-back, so it stays unlinked and is selected again on every bulk
                        // run.
                        if (dsProject.Rows.Count > 0)
                        {
                            // IsPeachtreeProject is compared as text to "-1". Example: "PRJ1:Phase
                            // A:" loses its trailing colon to become "PRJ1:Phase A", then turns
                            // into "PRJ1,Phase A" unless sUseCostCodeRule is exactly "True".
                            if (Operators.ConditionalCompareObjectEqual(Operators.ConcatenateObject(dsProject.Rows[0]["IsPeachtreeProject"], ""), "-1", false))
                            {
                                if (InvoiceProject.EndsWith(":"))
                                    InvoiceProject = InvoiceProject.Substring(0, InvoiceProject.Length - 1);
                                if (Operators.CompareString(sUseCostCodeRule, "True", false) != 0)
                                {
                                    InvoiceProject = InvoiceProject.Replace(":", ",");
                                }
                            }
                            else
                            {
                                if (InvoiceProject.EndsWith(":"))
                                    InvoiceProject = InvoiceProject.Substring(0, InvoiceProject.Length - 1);

                                // there is an option for allowing costcodes to be used sage activity and expense codes
                                bool useCostCodesAsControlAccts = Conversions.ToBoolean(GlbProc.gf_GetSettings("PEACHT", "COSTCODES_AS_ACTIVITY_EXPENSE_CODES", ref BQConn, "False"));
                                if (useCostCodesAsControlAccts)
                                {
                                    InvoiceProject = InvoiceProject.Replace(":", ",");
                                    InvoiceProject = InvoiceProject.Replace(", ", ",");
                                }
                            }
                        }
                        else
                            continue;

                        // All values are kept as strings, and DBNull turns into "". The
                        // line-writing code later treats an empty string as "no amount" through
                        // its IsNullOrEmpty tests.
                        TransactionDate = dsInvoice.Rows[nCounter]["TransactionDate"] + "";
                        InvoiceDate = dsInvoice.Rows[nCounter]["InvoiceDate"] + "";
                        TransactionInvBillAmt = dsInvoice.Rows[nCounter]["TransactionInvBillAmt"] + "";
                        TransactionInvNum = dsInvoice.Rows[nCounter]["TransactionInvNum"] + "";
                        TransactionManInv = dsInvoice.Rows[nCounter]["TransactionManInv"] + "";

                        // These four are assigned only when not null, so a null keeps the empty
                        // value set by the reset above.
                        if (dsInvoice.Rows[nCounter]["TransactionManInvMiscAmt"] != DBNull.Value)
                            TransactionManInvMiscAmt = dsInvoice.Rows[nCounter]["TransactionManInvMiscAmt"] + "";
                        if (dsInvoice.Rows[nCounter]["TransactionManInvPaidToday"] != DBNull.Value)
                            TransactionManInvPaidToday = dsInvoice.Rows[nCounter]["TransactionManInvPaidToday"] + "";
                        if (dsInvoice.Rows[nCounter]["TransactionInvDiscount"] != DBNull.Value)
                            TransactionInvDiscount = dsInvoice.Rows[nCounter]["TransactionInvDiscount"] + "";
                        if (dsInvoice.Rows[nCounter]["InvRetainerAmtApplied"] != DBNull.Value)
                            TransactionInvRetainerApplied = dsInvoice.Rows[nCounter]["InvRetainerAmtApplied"] + "";

                        ServiceAmt = dsInvoice.Rows[nCounter]["ServiceAmt"] + "";
                        ExpAmt = dsInvoice.Rows[nCounter]["ExpAmt"] + "";
                        ServiceTaxAmt = dsInvoice.Rows[nCounter]["ServiceTaxAmt"] + "";
                        ExpTaxAmt = dsInvoice.Rows[nCounter]["ExpTaxAmt"] + "";
                        MainServiceTaxAmt = dsInvoice.Rows[nCounter]["MainServiceTaxAmt"] + "";
                        MainExpenseTaxAmt = dsInvoice.Rows[nCounter]["MainExpenseTaxAmt"] + "";
                        // TransactionInvDiscount is read again here without the null check, so a
                        // null discount ends as "". The later discount test reads that as no
                        // discount.
                        TransactionInvDiscount = dsInvoice.Rows[nCounter]["TransactionInvDiscount"] + "";

                        // ================= code to check invoice rule overrides

                        bool invBreakoutOverride = false;
                        // This lookup and all the checkbox settings below go through the shared
                        // cnGlobal connection, not the BQConn passed in.
                        string strSQL = "SELECT ProjectConType FROM Project WHERE ProjectID = '" + (dsInvoice.Rows[nCounter]["ProjectID"] + "").Replace("'", "''") + "';";

                        var proj_con_type = GlbProc.gf_ExecuteQueryScalar(strSQL, ref cnGlobal);
                        var sValtoCheck = "0";



                        // The contract type is upper-cased before matching. A type not listed
                        // here, or an empty one, keeps "0", so there is no breakout override and
                        // the invoice is not cost-plus. Each case reads one checkbox from the
                        // GENERAL settings.
                        switch (Strings.UCase(proj_con_type))
                        {
                            case "HOURLY":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkHourly", ref cnGlobal, "0");
                                break;
                            case "HOURLY NOT TO EXCEED":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkHNTE", ref cnGlobal, "0");
                                break;
                            case "FIXED":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkFixed", ref cnGlobal, "0");
                                break;
                            case "PERCENTAGE":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkPerc", ref cnGlobal, "0");
                                break;
                            case "RECURRING":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkRecur", ref cnGlobal, "0");
                                break;
                            case "RECURRING WITH CAP":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkRecurCap", ref cnGlobal, "0");
                                break;
                            case "RECURRING + EXPENSE":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkRecurExp", ref cnGlobal, "0");
                                break;
                            case "COST + FIXED FEE": // cost plus invoices are flagged and handled separately later
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkCostPlusFF", ref cnGlobal, "0");
                                isCostPlusInvoice = true;
                                break;
                            case "COST + PERCENTAGE":
                                sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkCostPlusPerc", ref cnGlobal, "0");
                                isCostPlusInvoice = true;
                                break;
                        }

                        // BQ MI Invoice have overriding rules set.
                        if (TransactionManInv == "-1") // minv check
                        {
                            // For a manual invoice, the _chkMI checkbox replaces whatever the
                            // contract type chose. isCostPlusInvoice from the switch still stands.
                            sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkMI", ref cnGlobal, "0"); // Force breakout checkbox - fieldname 
                        }

                        // Both "1" and "-1" count as checked. Example: "-1" sets the override,
                        // while "0", "" or "True" leave it off.
                        if (Operators.CompareString(sValtoCheck, "1", false) == 0 | Operators.CompareString(sValtoCheck, "-1", false) == 0)
                        {
                            invBreakoutOverride = true;
                        }

                        // late fee invoices rule
                        if (Operators.ConditionalCompareObjectNotEqual(Operators.ConcatenateObject(dsInvoice.Rows[nCounter]["isLateFeeInvoice"], ""), "0", false))
                        {
                            // This branch is entered whenever the flag text is not "0"; a null
                            // flag becomes "", which also differs from "0". When the do-not-send
                            // checkbox is checked, the invoice is skipped without a link, so each
                            // bulk run selects it and skips it again for as long as the setting
                            // stays on.
                            sValtoCheck = GlbProc.gf_GetSettings("GENERAL", "_chkDoNotSendLateFees", ref cnGlobal, "0"); // Dont' send Latefees checkbox

                            if (Operators.CompareString(sValtoCheck, "1", false) == 0 | Operators.CompareString(sValtoCheck, "-1", false) == 0)
                            {
                                continue;
                            }
                        }
                        // ==============

                        TransactionJointInv = dsInvoice.Rows[nCounter]["TransactionJointInv"] + "";

                        // not mi invoice and no breakout override: try the regular transfer first
                        if (!(Operators.CompareString(TransactionManInv, "-1", false) == 0) & !invBreakoutOverride && ff_TransferRegularInvoice(ref BQConn, ref pApplicaion, InvoiceID, InvoiceClient, InvoiceDate, TransactionInvNum, InvoiceProject + "", AccountsReceivableDefault, TransferServiceIncome, TransferExpenseIncome,
                        TransactionJointInv, isCostPlusInvoice, dsInvoice.Rows[nCounter]["FixedFee"] + "", MainServiceTaxAmt, MainExpenseTaxAmt, ExpAmt, ServiceTaxAmt, ExpTaxAmt, ServiceAmt
                        , TransactionInvDiscount, SubProjCaption, ExpAmt, sProjPO))
                        {
                            // & binds tighter than &&, so ff_TransferRegularInvoice is called only
                            // when the invoice is not manual and there is no override. When it
                            // returns true, the invoice is finished here, and neither the CSV code
                            // nor the write-back below runs for it. When it returns false, the
                            // invoice falls through to the CSV path.
                            continue;
                        }

                        // plTc comes from the invoice terms for this client and date.
                        // Conversions.ToDate throws on an unreadable date, and the outer catch
                        // then logs the invoice. Each CSV line rewrites plTc[4] as a running
                        // total.
                        string[] plTc = fpGetInvoiceTerms(InvoiceClient, Conversions.ToDate(InvoiceDate));
                        // InvoiceGUIDs stays null unless an import fills it, and the write-back
                        // reads its first element.
                        Array InvoiceGUIDs = null;
                        // Set only after the manual import returns; while it stays false, the
                        // regular Inv.csv path runs.
                        bool manualInvoiceSent = false;

                        // ================ Man Inv ================
                        // Inserts invoice detail if necessary
                        if (Operators.CompareString(TransactionManInv, "-1", false) == 0 & !invBreakoutOverride)
                        {
                            // Only manual invoices with no breakout override come here. A manual
                            // invoice with the override set goes to the regular path and is sent
                            // as its summed amounts.
                            StreamWriter myFile = null;
                            try
                            {
                                sManInvSQL = "SELECT ManInvDetailDesc,ManInvDetailAmt,ManInvDetailTaxAmt,ManInvDetailTot,ExpFlag,ManInvItemID FROM ManInvDetail ";
                                // The GUID literal depends on the provider: other providers get a
                                // quoted string in braces, JET gets its braced guid literal.
                                if (Operators.CompareString(bqDataProvider, "JET", false) != 0)
                                {
                                    sManInvSQL = sManInvSQL + " WHERE TransactionID = '{" + InvoiceID + "}'";
                                }
                                else
                                    sManInvSQL = sManInvSQL + " WHERE TransactionID = {guid {" + InvoiceID + "}}";
                                // JET
                                sManInvSQL += "ORDER BY ManInvLineNum;";

                                // The detail rows come back in ManInvLineNum order, and the CSV
                                // keeps that order.
                                DataTable dsMan = GlbProc.gf_GetDataTable(ref BQConn, sManInvSQL);

                                int nMManCounter = dsMan.Rows.Count;

                                // Each invoice overwrites the same file in the startup folder; the
                                // finally block deletes it.
                                myFile = new StreamWriter(Application.StartupPath + "\\ManInv.csv");

                                // write single invoice misc lines to CSV file
                                for (int i = 0, loopTo = nMManCounter - 1; i <= loopTo; i++)
                                {
                                    string strAmount = "";
                                    string strDescription = "";
                                    string strTotal = "";
                                    string strTax = "";
                                    string strAccount;

                                    string sExp;

                                    strDescription = dsMan.Rows[i]["ManInvDetailDesc"] + "";
                                    // A null amount, tax or total becomes an empty string.
                                    if (dsMan.Rows[i]["ManInvDetailAmt"] != DBNull.Value)
                                    {
                                        strAmount = dsMan.Rows[i]["ManInvDetailAmt"] + "";
                                    }
                                    else
                                        strAmount = "";

                                    if (dsMan.Rows[i]["ManInvDetailTaxAmt"] != DBNull.Value)
                                    {
                                        strTax = dsMan.Rows[i]["ManInvDetailTaxAmt"] + "";
                                    }
                                    else
                                        strTax = "";

                                    if (dsMan.Rows[i]["ManInvDetailTot"] != DBNull.Value)
                                    {
                                        strTotal = dsMan.Rows[i]["ManInvDetailTot"] + "";
                                    }
                                    else
                                        strTotal = "";

                                    // A null ExpFlag becomes "0", so the row is treated as a
                                    // service (activity) row.
                                    if (dsMan.Rows[i]["ExpFlag"] != DBNull.Value)
                                    {
                                        sExp = dsMan.Rows[i]["ExpFlag"] + "";
                                    }
                                    else
                                        sExp = "0";

                                    string itemId = dsMan.Rows[i]["ManInvItemID"] + "";

                                    // Service account chain: the item's own revenue account, then
                                    // the project's _ACT_GLINCOME, then the global service income.
                                    // Example: an item with no account on a project with no
                                    // setting posts to TransferServiceIncome. The AR account uses
                                    // the project's _INV_AR or the global default.
                                    if (Operators.CompareString(sExp, "0", false) == 0)
                                    {
                                        strAccount = GlbProc.gf_GetIDAccounts(itemId, ref BQConn, false, 0); // activity , default rev account
                                        if ((strAccount ?? "") == "")
                                        {
                                            // checking project settings for a specific rev account
                                            strAccount = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_ACT_GLINCOME", ref BQConn); // activity --> Service Income
                                            if ((strAccount ?? "") == "")
                                            {
                                                strAccount = TransferServiceIncome;
                                            } // set to get the deault when nothing is found
                                        }

                                        sDefaultProjAccs = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                        if ((sDefaultProjAccs ?? "") == "")
                                        {
                                            // Use Default AR account
                                            sDefaultProjAccs = AccountsReceivableDefault;
                                        }
                                    }
                                    else
                                    {
                                        // Expense rows follow the same chain with flag 1, the
                                        // project's _EXP_GLINCOME and the global expense income
                                        // account.
                                        strAccount = GlbProc.gf_GetIDAccounts(itemId, ref BQConn, false, 1); // activity , expense rev account
                                        if ((strAccount ?? "") == "")
                                        {
                                            strAccount = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_EXP_GLINCOME", ref BQConn);
                                            if ((strAccount ?? "") == "")
                                            {
                                                strAccount = TransferExpenseIncome;
                                            } // reverts to the general Expense Income account
                                        }
                                        sDefaultProjAccs = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                        if ((sDefaultProjAccs ?? "") == "")
                                        {
                                            // Use Default AR account
                                            sDefaultProjAccs = AccountsReceivableDefault;
                                        }
                                    }

                                    // The local activity ID is mapped to its PTLinkID and then to
                                    // a Peachtree item ID through dsItem.
                                    if (Operators.CompareString(sExp, "0", false) == 0)
                                    {
                                        // activity
                                        itemId = GetItemID(ref dsItem, GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Activity WHERE ActivityID='" + itemId.Replace("'", "''") + "'", ref BQConn));
                                        // With no mapping, the raw ManInvItemID is used with one
                                        // trailing colon removed, so "Design:" becomes "Design".
                                        // Expense rows below do the same through the Expense
                                        // table.
                                        if ((itemId ?? "") == "")
                                        {
                                            // fall to manInvItemID field that has no link to PT
                                            itemId = dsMan.Rows[i]["ManInvItemID"] + "";
                                            if (itemId.EndsWith(":"))
                                            {
                                                itemId = itemId.Substring(0, itemId.Length - 1);
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // Expense
                                        itemId = GetItemID(ref dsItem, GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Expense WHERE ExpID='" + itemId.Replace("'", "''") + "'", ref BQConn));
                                        if ((itemId ?? "") == "")
                                        {
                                            // fall to manInvItemID field that has no link to PT
                                            itemId = dsMan.Rows[i]["ManInvItemID"] + "";
                                            if (itemId.EndsWith(":"))
                                            {
                                                itemId = itemId.Substring(0, itemId.Length - 1);
                                            }
                                        }
                                    }

                                    // start client
                                    string tempClient = InvoiceClient;
                                    // InvoiceClient is overwritten inside the row loop, so every
                                    // later row, and the regular path if this import fails, starts
                                    // from the value this row leaves. When the lookup returns
                                    // nothing, the previous value is kept.
                                    InvoiceClient = GetClientIDByGUID(ref dsClient, GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Client WHERE ClientID='" + InvoiceClient.Replace("'", "''") + "'", ref BQConn));
                                    if ((InvoiceClient ?? "") == "")
                                    {
                                        InvoiceClient = tempClient;
                                    }


                                    // base activity
                                    if ((itemId ?? "") == "")
                                    {
                                        // Used only when both the mapping and the raw ManInvItemID
                                        // are empty.
                                        itemId = ActDefault;
                                    }


                                    // Each row has 26 columns, matching the 26 field IDs given to
                                    // the importer below. Commas are stripped from text values so
                                    // they cannot shift columns; client and item ID are quoted
                                    // instead.
                                    myFile.Write("\"" + InvoiceClient + "\",");
                                    myFile.Write(",");
                                    myFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                    myFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                    myFile.Write(",");
                                    myFile.Write(",");
                                    myFile.Write(",");
                                    myFile.Write(",");
                                    myFile.Write(",");
                                    myFile.Write(Strings.Replace(sDefaultProjAccs, ",", "") + ",");
                                    myFile.Write("-" + Strings.Replace(strAmount, ",", "") + ",");
                                    myFile.Write("FALSE,"); // taxable flag
                                    // The number of detail rows is written on every row, as
                                    // numLines is in the regular file.
                                    myFile.Write(Strings.Replace(dsMan.Rows.Count.ToString(), ",", "") + ",");
                                    myFile.Write("1,");
                                    myFile.Write("\"" + itemId + "\",");
                                    myFile.Write(Strings.Replace(strDescription, ",", "") + ",");
                                    myFile.Write(Strings.Replace(strAccount, ",", "") + ",");
                                    myFile.Write("1,");
                                    myFile.Write("1,");
                                    myFile.Write("-" + Strings.Replace(strAmount, ",", "") + ",");
                                    myFile.Write(Strings.Replace(InvoiceProject, ",", "") + ",");
                                    myFile.Write($"\"{plTc[0]}\"" + ",");
                                    // Running total across the invoice's rows: plTc[4] plus
                                    // plTc[1] times the amount divided by 100. Example: plTc[1]
                                    // "2", plTc[4] "0", rows of 250 and 100 give "5" and then "7".
                                    plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(strAmount) / 100));
                                    myFile.Write(plTc[4] + ",");
                                    myFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                    myFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                    // The PO is the last column and has no trailing comma; unlike
                                    // the regular path, its commas are not removed here.
                                    myFile.Write($"{sProjPO}"); // PO
                                    myFile.WriteLine();

                                }
                                // Closing flushes the buffered writer, so the importer reads the
                                // complete file.
                                myFile.Close();

                                // The transaction importer is used for both imports. The field IDs below
                                // must stay in the same order as the columns written to the CSV.
                                Importer = (Import)NewLateBinding.LateGet(pApplicaion, null, "CreateImporter", new object[] { PeachwIEObj.peachwIEObjTransaction }, null, null, null);
                                // The importer comes from the late-bound CreateImporter call for
                                // transactions and is used through IImport2.
                                IImport2 manImporter = (IImport2)Importer;
                                // The field list is cleared first so that only the 26 IDs below,
                                // in this order, map the CSV columns.
                                manImporter.ClearImportFieldList();
                                manImporter.AddToImportFieldList(0);
                                manImporter.AddToImportFieldList(1);
                                manImporter.AddToImportFieldList(3);
                                manImporter.AddToImportFieldList(2);
                                manImporter.AddToImportFieldList(9);
                                manImporter.AddToImportFieldList(10);
                                manImporter.AddToImportFieldList(11);
                                manImporter.AddToImportFieldList(12);
                                manImporter.AddToImportFieldList(13);
                                manImporter.AddToImportFieldList(23);
                                manImporter.AddToImportFieldList(24);
                                manImporter.AddToImportFieldList(60);
                                manImporter.AddToImportFieldList(32);
                                manImporter.AddToImportFieldList(36);
                                manImporter.AddToImportFieldList(37);
                                manImporter.AddToImportFieldList(38);
                                manImporter.AddToImportFieldList(39);
                                manImporter.AddToImportFieldList(40);
                                manImporter.AddToImportFieldList(41);
                                manImporter.AddToImportFieldList(42);
                                manImporter.AddToImportFieldList(46);
                                manImporter.AddToImportFieldList(21);
                                manImporter.AddToImportFieldList(19);
                                manImporter.AddToImportFieldList(18);
                                manImporter.AddToImportFieldList(20);
                                manImporter.AddToImportFieldList(15);
                                // File names on Windows ignore case, so "ManInv.Csv" names the
                                // file just written.
                                manImporter.SetFilename(Application.StartupPath + @"\ManInv.Csv");
                                manImporter.SetFileType(PeachwIEFileType.peachwCommaSeparated);
                                // The file has no header row, so columns are matched by position
                                // only. Duplicate warnings are off, so the import does not stop to
                                // ask.
                                manImporter.SetFileIncludesHeadersFlag(0);
                                manImporter.SetWarnBeforeImportingDuplicates(0);
                                // Fills InvoiceGUIDs; only its first element is used for the
                                // write-back.
                                manImporter.ImportAndReturnGUIDs(out InvoiceGUIDs);
                                manImporter = null;
                                // Reached only when nothing above has thrown.
                                manualInvoiceSent = true;
                            }
                            catch (Exception ex)
                            {
                                // The exception is swallowed and manualInvoiceSent stays false, so
                                // the invoice goes on to the regular Inv.csv path and is sent as
                                // its summed amounts instead.
                                ProjectData.SetProjectError(ex);
                                Exception mEx = ex;
                                ProjectData.ClearProjectError();
                            }
                            finally
                            {
                                // Runs on success and on failure alike, so ManInv.csv never
                                // outlives this invoice.
                                if (myFile != null)
                                    myFile.Close();
                                FileSystem.Kill(Application.StartupPath + @"\ManInv.csv");
                            }
                        }

                        if (!manualInvoiceSent)
                        {
                            // Inv.csv is overwritten for each invoice and, on success, deleted
                            // after the write-back.
                            StreamWriter MyFile = new StreamWriter(Application.StartupPath + @"\Inv.csv");

                            var invClient = InvoiceClient;

                            // The client is mapped to its Sage ID through the Client PTLinkID, and
                            // the VelroVio client ID is kept when there is no link.
                            InvoiceClient = GetClientIDByGUID(ref dsClient, GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Client WHERE ClientID='" + invClient.Replace("'", "''") + "'", ref BQConn));
                            if ((InvoiceClient ?? "") == "")
                            {
                                InvoiceClient = invClient;
                            }

                            // ' ====================================
                            string FixedFee = dsInvoice.Rows[nCounter]["FixedFee"] + "";

                            // variable to keep track of the number of lines inside an invoice
                            int numLines = 0;
                            // The count is shared by all the lines of this invoice. Example:
                            // ServiceAmt 500, ExpAmt 0, discount 20 and ServiceTaxAmt 40 give
                            // numLines 3. It is taken before the fixed fee is subtracted, so a
                            // service line whose amount drops to 0 still counts and is still
                            // written.
                            if (!string.IsNullOrEmpty(ServiceAmt) && Double.Parse(ServiceAmt) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(ExpAmt) && Double.Parse(ExpAmt) > 0)
                                numLines += 1;
                            if (isCostPlusInvoice && !string.IsNullOrEmpty(FixedFee) && Double.Parse(FixedFee) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(TransactionInvDiscount) && Double.Parse(TransactionInvDiscount) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(ServiceTaxAmt) && Double.Parse(ServiceTaxAmt) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(ExpTaxAmt) && Double.Parse(ExpTaxAmt) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(MainServiceTaxAmt) && Double.Parse(MainServiceTaxAmt) > 0)
                                numLines += 1;
                            if (!string.IsNullOrEmpty(MainExpenseTaxAmt) && Double.Parse(MainExpenseTaxAmt) > 0)
                                numLines += 1;

                            string tempServiceAct;
                            string tempServiceTaxAct;
                            string tempServiceMainTaxAct;
                            string tempExpenseAct;
                            string tempExpenseTaxAct;
                            string tempDiscountAct;

                            // ================================ ServiceAmt
                            if (!string.IsNullOrEmpty(ServiceAmt) && Double.Parse(ServiceAmt) > 0)
                            {
                                // Each section resolves the AR account again, first the project's
                                // _INV_AR and then the global default.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;
                                }

                                // Service account chain: the project's _INV_GL_SA, then the global
                                // _INV_GL_SA, then TransferServiceIncome.
                                tempServiceAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_SA", ref BQConn);
                                if ((tempServiceAct ?? "") == "")
                                {
                                    tempServiceAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_SA", ref BQConn, "");
                                }

                                if ((tempServiceAct ?? "") == "")
                                {
                                    tempServiceAct = TransferServiceIncome;
                                }

                                // The fixed fee is taken off the service amount whenever FixedFee
                                // is numeric, cost-plus or not. Example: 1500 and 300 leave 1200.
                                // An empty FixedFee is not numeric and changes nothing.
                                if (Versioned.IsNumeric(FixedFee))
                                {
                                    ServiceAmt = Conversions.ToString(Conversion.Val(ServiceAmt) - Conversion.Val(FixedFee));
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                // The amount is negated and written with commas removed, so 1200
                                // becomes "-1200".
                                MyFile.Write((Conversions.ToDouble(ServiceAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                // numLines is the same on every line of the invoice.
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQServiceAmt\",");
                                MyFile.Write("\"BQServiceAmt\",");
                                MyFile.Write(Strings.Replace(tempServiceAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(ServiceAmt) * -1).ToString().Replace(",", "") + ",");
                                // The project (the link ID when there is one) is quoted.
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                // The running total uses the positive amount. Example: plTc[1] "2"
                                // and a service amount of 1200 add 24 to plTc[4].
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(ServiceAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }
                            // ================================ ExpAmt
                            if (!string.IsNullOrEmpty(ExpAmt) && Double.Parse(ExpAmt) > 0)
                            {
                                // Expense line: same layout, with the expense amount and the
                                // BQExpenseAmt item.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }

                                // Expense account chain: the project's _INV_GL_EA, then the global
                                // _INV_GL_EA, then TransferExpenseIncome.
                                tempExpenseAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_EA", ref BQConn);
                                if ((tempExpenseAct ?? "") == "")
                                {
                                    tempExpenseAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_EA", ref BQConn, "");
                                }

                                if ((tempExpenseAct ?? "") == "")
                                {
                                    tempExpenseAct = TransferExpenseIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(ExpAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQExpenseAmt\",");
                                MyFile.Write("\"BQExpenseAmt\",");
                                MyFile.Write(Strings.Replace(tempExpenseAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(ExpAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(ExpAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }
                            // ================================ FF + CostPlusFF
                            if (isCostPlusInvoice && !string.IsNullOrEmpty(FixedFee) && Double.Parse(FixedFee) > 0)
                            {
                                // Written only for cost-plus invoices with FixedFee > 0. Together
                                // with the subtraction in the service section, the service and
                                // fixed fee lines add up to the original service total. Example:
                                // 1500 becomes lines of -1200 and -300.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }

                                // The fixed fee line uses the same service account chain as the
                                // service line.
                                tempServiceAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_SA", ref BQConn);

                                if ((tempServiceAct ?? "") == "")
                                {
                                    tempServiceAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_SA", ref BQConn, "");
                                }

                                if ((tempServiceAct ?? "") == "")
                                {
                                    tempServiceAct = TransferServiceIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(FixedFee) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                // "Fixed Fee" is one of the items sent before the loop.
                                MyFile.Write("\"Fixed Fee\",");
                                MyFile.Write("Fixed Fee,");
                                MyFile.Write(Strings.Replace(tempServiceAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(FixedFee) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(FixedFee) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }
                            // ================================ TransationInvDiscount

                            if (!string.IsNullOrEmpty(TransactionInvDiscount) && Double.Parse(TransactionInvDiscount) > 0)
                            {
                                // Discount line, written only when the discount is greater than 0.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }


                                // discount account
                                tempDiscountAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_PRJ_DISC", ref BQConn);
                                // The discount account has no global-setting step: the project's
                                // _PRJ_DISC, or else TransferServiceIncome.
                                if (Operators.CompareString(tempDiscountAct, "", false) == 0)
                                {
                                    tempDiscountAct = TransferServiceIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                // Unlike the other lines, the discount amount is written as given,
                                // without negation or conversion. Example: "20" stays "20".
                                MyFile.Write(Strings.Replace(TransactionInvDiscount, ",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                // Here the discount amount fills the column where the other lines
                                // write 1.
                                MyFile.Write(Strings.Replace(TransactionInvDiscount, ",", "") + ",");
                                MyFile.Write("\"Act:Discount\",");
                                MyFile.Write("Discount Applied,");
                                MyFile.Write(Strings.Replace(tempDiscountAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write(Strings.Replace(TransactionInvDiscount, ",", "") + ",");  // Unit Price
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(TransactionInvDiscount) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }

                            // ================================ taxable lines
                            if (!string.IsNullOrEmpty(ServiceTaxAmt) && Double.Parse(ServiceTaxAmt) > 0)
                            {
                                // Service tax line: same layout as the service line, with the
                                // BQServiceTaxAmt item.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;
                                }
                                // The project's _INV_GL_ST, then the global setting, then
                                // TransferServiceIncome; the same key was used for BQServiceTaxAmt
                                // before the loop.
                                tempServiceTaxAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_ST", ref BQConn);
                                if ((tempServiceTaxAct ?? "") == "")
                                {
                                    tempServiceTaxAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ST", ref BQConn, "");
                                }

                                if ((tempServiceTaxAct ?? "") == "")
                                {
                                    tempServiceTaxAct = TransferServiceIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(ServiceTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQServiceTaxAmt\",");
                                MyFile.Write("BQServiceTaxAmt,");
                                MyFile.Write(Strings.Replace(tempServiceTaxAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(ServiceTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(ServiceTaxAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();

                            }
                            if (!string.IsNullOrEmpty(ExpTaxAmt) && Double.Parse(ExpTaxAmt) > 0)
                            {
                                // Expense tax line, with the BQExpenseTaxAmt item.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }

                                // The project's _INV_GL_ET, then the global setting, then
                                // TransferExpenseIncome.
                                tempExpenseTaxAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_ET", ref BQConn);
                                if ((tempExpenseTaxAct ?? "") == "")
                                {
                                    tempExpenseTaxAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ET", ref BQConn, "");
                                }

                                if ((tempExpenseTaxAct ?? "") == "")
                                {
                                    tempExpenseTaxAct = TransferExpenseIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(ExpTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQExpenseTaxAmt\",");
                                MyFile.Write("BQExpenseTaxAmt,");
                                MyFile.Write(Strings.Replace(tempExpenseTaxAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(ExpTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(ExpTaxAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }

                            if (!string.IsNullOrEmpty(MainServiceTaxAmt) && Double.Parse(MainServiceTaxAmt) > 0)
                            {
                                // Main service tax line, with the BQMainServiceTaxAmt item.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }

                                // The project's _INV_GL_MST, then the global setting, then
                                // TransferServiceIncome.
                                tempServiceMainTaxAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_MST", ref BQConn);
                                if ((tempServiceMainTaxAct ?? "") == "")
                                {
                                    tempServiceMainTaxAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MST", ref BQConn, "");
                                }

                                if ((tempServiceMainTaxAct ?? "") == "")
                                {
                                    tempServiceMainTaxAct = TransferServiceIncome;
                                }

                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(MainServiceTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQMainServiceTaxAmt\",");
                                MyFile.Write("BQMainServiceTaxAmt,");
                                MyFile.Write(Strings.Replace(tempServiceMainTaxAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(MainServiceTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(MainServiceTaxAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }

                            if (!string.IsNullOrEmpty(MainExpenseTaxAmt) && Double.Parse(MainExpenseTaxAmt) > 0)
                            {
                                // Main expense tax line, with the BQMainExpenseTaxAmt item.
                                ProjectAccountsReceivable = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_AR", ref BQConn);
                                if ((ProjectAccountsReceivable ?? "") == "")
                                {
                                    ProjectAccountsReceivable = AccountsReceivableDefault;

                                }

                                // This reuses the tempServiceMainTaxAct variable, but with the
                                // _INV_GL_MET keys and TransferExpenseIncome as fallback.
                                tempServiceMainTaxAct = GlbProc.gf_GetProjectAccounts(SubProjCaption, "_INV_GL_MET", ref BQConn);
                                if ((tempServiceMainTaxAct ?? "") == "")
                                {
                                    tempServiceMainTaxAct = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MET", ref BQConn, "");
                                }

                                if ((tempServiceMainTaxAct ?? "") == "")
                                {
                                    tempServiceMainTaxAct = TransferExpenseIncome;
                                }
                                MyFile.Write("\"" + InvoiceClient + "\",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(InvoiceDate, ",", "") + ",");  // invoice Date
                                MyFile.Write(Strings.Replace(TransactionInvNum, ",", "") + ",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(",");
                                MyFile.Write(Strings.Replace(ProjectAccountsReceivable, ",", "") + ",");
                                MyFile.Write((Conversions.ToDouble(MainExpenseTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("FALSE,");
                                MyFile.Write(numLines.ToString() + ",");
                                MyFile.Write("1,");
                                MyFile.Write("\"BQMainExpenseTaxAmt\",");
                                MyFile.Write("BQMainExpenseTaxAmt,");
                                MyFile.Write(Strings.Replace(tempServiceMainTaxAct, ",", "") + ",");
                                MyFile.Write("1,"); // Cost
                                MyFile.Write("1,"); //Quantity
                                MyFile.Write((Conversions.ToDouble(MainExpenseTaxAmt) * -1).ToString().Replace(",", "") + ",");
                                MyFile.Write("\"" + InvoiceProject + "\",");
                                MyFile.Write($"\"{plTc[0]}\"" + ",");
                                plTc[4] = Conversions.ToString(Conversions.ToDouble(plTc[4]) + (Conversions.ToDouble(plTc[1]) * Conversions.ToDouble(MainExpenseTaxAmt) / 100));
                                MyFile.Write(plTc[4] + ",");
                                MyFile.Write(Strings.Replace(plTc[2], ",", "") + ",");
                                MyFile.Write(Strings.Replace(plTc[3], ",", "") + ",");
                                MyFile.Write(sProjPO.Replace(",", ""));
                                MyFile.WriteLine();
                            }

                            // Closing flushes the writer before the importer opens the file.
                            MyFile.Close();

                            // This importer setup matches the manual one, so both CSV files share
                            // the same 26-column layout.
                            Importer = (Import)NewLateBinding.LateGet(pApplicaion, null, "CreateImporter", new object[] { PeachwIEObj.peachwIEObjTransaction }, null, null, null);
                            IImport2 invImporter = (IImport2)Importer;
                            // Clearing keeps field IDs from an earlier import off this list.
                            invImporter.ClearImportFieldList();
                            invImporter.AddToImportFieldList(0);
                            invImporter.AddToImportFieldList(1);
                            invImporter.AddToImportFieldList(3);
                            invImporter.AddToImportFieldList(2);
                            invImporter.AddToImportFieldList(9);
                            invImporter.AddToImportFieldList(10);
                            invImporter.AddToImportFieldList(11);
                            invImporter.AddToImportFieldList(12);
                            invImporter.AddToImportFieldList(13);
                            invImporter.AddToImportFieldList(23);
                            invImporter.AddToImportFieldList(24);
                            invImporter.AddToImportFieldList(60);
                            invImporter.AddToImportFieldList(32);
                            invImporter.AddToImportFieldList(36);
                            invImporter.AddToImportFieldList(37);
                            invImporter.AddToImportFieldList(38);
                            invImporter.AddToImportFieldList(39);
                            invImporter.AddToImportFieldList(40);
                            invImporter.AddToImportFieldList(41);
                            invImporter.AddToImportFieldList(42);
                            invImporter.AddToImportFieldList(46);
                            invImporter.AddToImportFieldList(21);
                            invImporter.AddToImportFieldList(19);
                            invImporter.AddToImportFieldList(18);
                            invImporter.AddToImportFieldList(20);
                            invImporter.AddToImportFieldList(15);
                            invImporter.SetFilename(Application.StartupPath + @"\Inv.Csv");
                            invImporter.SetFileType(PeachwIEFileType.peachwCommaSeparated);
                            // No header row and no duplicate prompt, as in the manual import.
                            invImporter.SetFileIncludesHeadersFlag(0);
                            invImporter.SetWarnBeforeImportingDuplicates(0);
                            // A failure here is caught by the outer catch, so the invoice stays
                            // unlinked and Inv.csv is left in place.
                            invImporter.ImportAndReturnGUIDs(out InvoiceGUIDs);
                            invImporter = null;
                        }

                        // The first returned GUID becomes the link, with its braces removed. A
                        // null or empty array throws here, and the outer catch logs the invoice
                        // unlinked.
                        UpdateFlag = Conversions.ToString(InvoiceGUIDs.GetValue(0));
                        UpdateFlag = UpdateFlag.Replace("}", "");
                        UpdateFlag = UpdateFlag.Replace("{", "");

                        // The SET part stores the GUID as PTLinkID using the provider's GUID
                        // syntax.
                        sUpdateTransaction = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject("UPDATE TransactionTable SET ", GlbProc.gf_AppendSQLUpdateString("PTLinkID", UpdateFlag, "guid", bqDataProvider)), " WHERE "));


                        // Matches the picked TransactionID, or any row that passes the saved
                        // selection and has this invoice number. Example: "WHERE (ID condition OR
                        // (((A) AND (B)) AND TransactionInvNum = ?))" also links the other rows
                        // grouped into invoice 1001.
                        sUpdateTransaction = Conversions.ToString(Operators.AddObject(sUpdateTransaction, Operators.ConcatenateObject(Operators.ConcatenateObject("(", GlbProc.gf_AppendSQLUpdateString("TransactionID", InvoiceID, "guid", bqDataProvider)), " OR ((" + fsSendWhere + ") AND TransactionInvNum = ?));")));

                        // The invoice number is passed with the statement for its single ?
                        // placeholder.
                        GlbProc.gf_ExecuteQuery(sUpdateTransaction, ref BQConn, TransactionInvNum);

                        // Inv.csv is deleted only when everything succeeds (a manual invoice wrote
                        // none). After a failure it stays until the next invoice overwrites it.
                        if (!manualInvoiceSent) FileSystem.Kill(Application.StartupPath + @"\Inv.csv");
                    }
                    catch (Exception ex)
                    {
                        // Once an invoice fails, the loop goes on with the next one. The failed
                        // invoice keeps no PTLinkID, so the next bulk run tries it again.
                        ProjectData.SetProjectError(ex);
                        Exception ex2 = ex;
                        // TransactionInvNum is "" if the failure came before it was read for this
                        // invoice.
                        GlbProc.WriteToLogFile("Error occurred while sending Invoices to Sage 50, TransactionInvNum " + TransactionInvNum + " Error Message : " + ex2.Message, false);
                        ProjectData.ClearProjectError();
                    }
                }


                // The timestamp is written only after a bulk loop runs to its end; LinkID mode, a
                // confirmed cancel, the early return and missing accounts all skip it.
                if ((LinkID ?? "") == "")
                {
                    // mark the last timestamp for inv
                    GlbProc.gf_TimeStampSync("PEACHT_INV_LASTSEND", BQConn);
                }
            }
        }
    }
}
