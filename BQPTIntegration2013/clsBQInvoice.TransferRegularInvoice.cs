/*
 * Turns one transaction's time and expense entries into a Peachtree invoice import. A joint
 * invoice instead takes every transaction that shares its invoice number. The entries are queried
 * through the global connection. One comma-separated line is written per entry, plus optional
 * fixed-fee, discount, tax and lump expense lines, to InvTEEL.csv in the startup folder, and the
 * file is handed to a late-bound importer. Accounts, item IDs and the client ID for each line come
 * from lookups on BQConn, falling back to the caller's arguments. Every line carries the total
 * line count and a running terms figure, so the count is settled before any line is written. After
 * the import, the first returned GUID is stored as PTLinkID on the transaction rows.
 */
#region

using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

#endregion

namespace BQPTIntegration2013.BQInvoice
{
    public partial class clsBQInvoice : BQPTMain
    {
        #region "Invoice Transfer Functions"

        /// <summary>
        /// The amount arguments are strings where empty means absent. A non-empty amount that
        /// double.Parse cannot read throws, and the catch below turns that into a false return. Any
        /// isJointInvoice value other than "0" switches from the single TransactionID to every
        /// transaction with the same TransactionInvNum. The result is false when there are no
        /// entries or anything throws, and true once the import call returns.
        /// </summary>
        private bool ff_TransferRegularInvoice(ref OleDbConnection BQConn, ref object pApplicaion,
            string TransactionID, string ClientID, string InvoiceDate,
            string TransactionInvNum, string ProjectID, string arAccount,
            string SalesAccount,
            string ExpenseAccount, string isJointInvoice = "0", bool isCostPlusContract = false,
            string FixedFeeAmt = "",
            string MainServiceTaxAmt = "", string MainExpenseTaxAmt = "", string TotExpenseAmt = "",
            string totalServiceTaxAmt = "",
            string totExpenseTaxAmt = "", string TotServiceAmt = "", string TransactionInvDiscount = "",
            string BQProjectID = "", string ExpAmt = "", string pProjectPO = "")
        {
            // The writer stays null until the CSV file is opened, which is how the finally block
            // tells whether there is a file to close and delete.
            StreamWriter InvCSV = default(StreamWriter);
            DataRow[] fdrPT;
            bool ff_TransferRegularInvoice = default(bool);

            // ClientID is overwritten for each written line by the linked-client lookup, so the
            // caller's value is kept here as that lookup's key and as its fallback.
            var OrigClientID = ClientID;

            // Quotes are doubled for the DataTable filter syntax, and Job ID is converted to
            // string so that numeric and text IDs compare alike. If no row of fdsPTProjects
            // matches, ProjectID is blanked, and the project column of every line then goes out as
            // an empty quoted string.
            fdrPT = fdsPTProjects.Tables[0].Select("Convert([Job ID], 'System.String') = '" + (ProjectID ?? "").Replace("'", "''") + "'");
            if ((fdrPT == null) | (fdrPT.Length == 0))
            {
                ProjectID = "";
            }

            try
            {
                string strCreateTable, strChargeID, strArFordAppForDirDep, strForIDsaleIfIDsaleIfIDc;
                string strProjectID;
                string strQty, strRate, strAmt;
                double dblPrice, dblQty;
                double dblAmt;
                Array arrGUIDs;
                DataRow[] drSel;
                string InvSQL, TEInvSQL, EEInvSQL;
                DataTable rstTEEL;
                int iEntryCount;
                string[] strTerms;
                int I;
                string strDesc;

                // This is the service half of a UNION ALL. Both halves alias their columns to one
                // shape (ProjectID, ID, HrsUnits, Description, Rate, WUDMK, ChargeAmt, Bill, Type,
                // Tax1-3), with Type 0 marking time entries, so the loop below can read either
                // kind by the same names.
                InvSQL = "SELECT ProjectID, ActivityID AS ID, TEHours AS HrsUnits, TEDescription AS Description, TEBillRate AS Rate, WUD AS WUDMK,";
                // ChargeAmt is WUD × hours × bill rate at two decimals. For example, WUD 1 with
                // 2.5 hours at 80 gives 200.00. The SQL provider rounds through DECIMAL(14,4),
                // while the other branch uses FORMAT with '0.00', which yields text that the loop
                // converts back to a number.
                if (Strings.UCase(bqDataProvider) == "SQL")
                {
                    InvSQL = InvSQL + "(ROUND(CAST(((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate) AS DECIMAL(14,4)),2)) AS ChargeAmt, ";
                }
                else
                {
                    InvSQL = InvSQL + "(FORMAT((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate,'0.00')) AS ChargeAmt, ";
                }

                InvSQL = InvSQL + "TEBill AS Bill,0 AS Type,TETax1 AS Tax1,TETax2 AS Tax2,TETax3 AS Tax3";
                InvSQL = InvSQL + " FROM TimeEntry ";

                // A joint invoice selects, through a subquery, every transaction whose
                // TransactionInvNum equals this invoice number, so all of them land on one
                // imported invoice.
                if (isJointInvoice != "0")
                {
                    TEInvSQL = " WHERE TransactionID IN(";
                    TEInvSQL = TEInvSQL + " SELECT TransactionID FROM TransactionTable ";
                    TEInvSQL = TEInvSQL + " WHERE TransactionTable.TransactionInvNum = '" + (TransactionInvNum ?? "").Replace("'", "''") + "')";
                }
                else
                {
                    // The GUID literal differs by provider: JET takes {guid {...}}, others a
                    // quoted braced string. This test matches "JET" case-sensitively, while the
                    // ChargeAmt branches upper-case the provider before comparing it to "SQL".
                    if (BQPTMain.bqDataProvider != "JET")
                    {
                        TEInvSQL = " WHERE TransactionID = '{" + (TransactionID ?? "").Replace("'", "''") + "}'";
                    }
                    else
                    {
                        TEInvSQL = " WHERE TransactionID = {guid {" + (TransactionID ?? "").Replace("'", "''") + "}}";
                    }
                }

                // This is the expense half, with Type 1, where Rate holds ELCost and WUDMK holds
                // the markup percent. ChargeAmt is units × cost × (1 + markup/100). For example, 3
                // units at 10.00 with markup 15 give 30 × 1.15 = 34.50.
                EEInvSQL = "SELECT ProjectID, ExpID AS ID, ElUnits AS HrsUnits, ELDescription AS Description, ELCost AS Rate, ELMarkup AS WUDMK,";
                if (Strings.UCase(bqDataProvider) == "SQL")
                {
                    EEInvSQL = EEInvSQL + " (ROUND(CAST( ((ElUnits*ELCost)* (1+(ELMarkup/100)) ) AS DECIMAL(14,4)),2)) AS ChargeAmt ";
                }
                else
                {
                    EEInvSQL = EEInvSQL + " (FORMAT((ElUnits*ELCost)* (1+(ELMarkup/100)),'0.00')) AS ChargeAmt ";
                }

                EEInvSQL = EEInvSQL + " , ELBillable AS Bill,1 AS Type,ELTax1 AS Tax1,ELTax2 AS Tax2,ELTax3 AS Tax3";
                EEInvSQL = EEInvSQL + " FROM ExpenseLog ";

                // The same WHERE text is appended to both halves, so time and expense rows always
                // come from the same set of transactions.
                strCreateTable = InvSQL + " " + TEInvSQL + " UNION ALL " + EEInvSQL + " " + TEInvSQL + " ;";
                // This is the ungrouped result, one row per entry. Its row count decides whether
                // the grouped forms below replace it.
                rstTEEL = GlbProc.gf_GetDataTable(ref BQPTMain.cnGlobal, strCreateTable, 0, 10, 500000, true);

                // Above 548 rows the entries are queried again, grouped per activity ID and per
                // expense ID, each with its billable flag. If that still gives more than 548 rows,
                // they are collapsed into one services line and one expenses line for each billable
                // flag. In the grouped forms, Rate and WUDMK are
                // sums over the group rather than per-entry values, and these sums are what reach
                // the Qty and Rate columns below.
                if (rstTEEL.Rows.Count > 548)
                {
                    // MAX picks one ProjectID and one description for each activity group, so a
                    // grouped line shows a single entry's description for all of its hours.
                    InvSQL =
                        "SELECT MAX(ProjectID), ActivityID AS ID, SUM(TEHours) AS HrsUnits, MAX(TEDescription) AS Description, SUM(TEBillRate) AS Rate, SUM(WUD) AS WUDMK,";
                    if (Strings.UCase(bqDataProvider) == "SQL")
                    {
                        InvSQL = InvSQL +
                                 "SUM( (ROUND(CAST(((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate) AS DECIMAL(14,4)),2)) ) AS ChargeAmt, ";
                    }
                    else
                    {
                        InvSQL = InvSQL +
                                 "SUM( (FORMAT( ((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate),'0.00')) ) AS ChargeAmt, ";
                    }

                    InvSQL = InvSQL +
                             "MAX(TEBill) AS Bill,0 AS Type,SUM(TETax1) AS Tax1,SUM(TETax2) AS Tax2,SUM(TETax3) AS Tax3";
                    InvSQL = InvSQL + " FROM TimeEntry ";
                    InvSQL = InvSQL + " " + TEInvSQL;
                    // Keeping TEBill in the grouping lets the loop's Bill test still zero only the
                    // non-billable hours of an activity instead of the whole activity.
                    InvSQL = InvSQL + " GROUP BY ActivityID, TEBill ";

                    EEInvSQL =
                        "SELECT MAX(ProjectID), ExpID AS ID, SUM(ElUnits) AS HrsUnits, MAX(ELDescription) AS Description, SUM(ELCost) AS Rate, SUM(ELMarkup) AS WUDMK, ";
                    if (Strings.UCase(bqDataProvider) == "SQL")
                    {
                        EEInvSQL = EEInvSQL +
                                   "SUM( (ROUND(CAST( ((ElUnits*ELCost)* (1+(ELMarkup/100)) ) AS DECIMAL(14,4)),2)) ) AS ChargeAmt ";
                    }
                    else
                    {
                        EEInvSQL = EEInvSQL +
                                   "SUM( (FORMAT( ((ElUnits*ELCost)* (1+(ELMarkup/100)) ),'0.00')) ) AS ChargeAmt ";
                    }

                    EEInvSQL = EEInvSQL +
                               " ,MAX(ELBillable) AS Bill,1 AS Type, SUM(ELTax1) AS Tax1, SUM(ELTax2) AS Tax2, SUM(ELTax3) AS Tax3 ";
                    EEInvSQL = EEInvSQL + " FROM ExpenseLog ";
                    EEInvSQL = EEInvSQL + " " + TEInvSQL;
                    EEInvSQL = EEInvSQL + " GROUP BY ExpID, ELBillable ";

                    // Each half already ends in its own WHERE and GROUP BY, so the two are joined
                    // directly.
                    strCreateTable = InvSQL + "  UNION ALL " + EEInvSQL + " ;";
                    rstTEEL = GlbProc.gf_GetDataTable(ref BQPTMain.cnGlobal, strCreateTable, 0, 10, 500000, true);

                    if (rstTEEL.Rows.Count > 548)
                    {
                        // Fully collapsed form: one 'Act:WELLEZA' services line and one 'Expense'
                        // line for each billable flag. All carry the caller's ProjectID, which may have been blanked
                        // above.
                        InvSQL =
                            "SELECT '" + (ProjectID ?? "").Replace("'", "''") + "' AS ProjectID, 'Act:WELLEZA' AS ID, SUM(TEHours) AS HrsUnits, 'Services' AS Description, SUM(TEBillRate) AS Rate, SUM(WUD) AS WUDMK,";
                        if (Strings.UCase(bqDataProvider) == "SQL")
                        {
                            InvSQL = InvSQL +
                                     "SUM( (ROUND(CAST( ((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate) AS DECIMAL(14,4)),2)) ) AS ChargeAmt, ";
                        }
                        else
                        {
                            InvSQL = InvSQL +
                                     "SUM( (FORMAT( ((TimeEntry.WUD)*TimeEntry.TEHours*TimeEntry.TEBillRate),'0.00')) ) AS ChargeAmt, ";
                        }

                        InvSQL = InvSQL +
                                 "MAX(TEBill) AS Bill,0 AS Type,SUM(TETax1) AS Tax1,SUM(TETax2) AS Tax2,SUM(TETax3) AS Tax3";
                        InvSQL = InvSQL + " FROM TimeEntry ";
                        InvSQL = InvSQL + " " + TEInvSQL;
                        // Grouping stays by ProjectID even though the selected ProjectID is a
                        // literal. A joint invoice covering several projects can therefore still
                        // produce several services lines per billable flag, all showing the same
                        // project.
                        InvSQL = InvSQL + " GROUP BY ProjectID, TEBill ";

                        EEInvSQL =
                            "SELECT '" + (ProjectID ?? "").Replace("'", "''") + "' AS ProjectID, 'Expense' AS ID, SUM(ElUnits) AS HrsUnits, 'Expenses' AS Description, SUM(ELCost) AS Rate, SUM(ELMarkup) AS WUDMK,";
                        if (Strings.UCase(bqDataProvider) == "SQL")
                        {
                            EEInvSQL = EEInvSQL +
                                       "SUM( (ROUND(CAST( ((ElUnits*ELCost)* (1+(ELMarkup/100)) ) AS DECIMAL(14,4)),2)) ) AS ChargeAmt ";
                        }
                        else
                        {
                            EEInvSQL = EEInvSQL +
                                       "SUM( (FORMAT( ((ElUnits*ELCost)* (1+(ELMarkup/100)) ),'0.00')) ) AS ChargeAmt ";
                        }

                        EEInvSQL = EEInvSQL +
                                   " , MAX(ELBillable) AS Bill,1 AS Type, SUM(ELTax1) AS Tax1, SUM(ELTax2) AS Tax2, SUM(ELTax3) AS Tax3";
                        EEInvSQL = EEInvSQL + " FROM ExpenseLog ";
                        EEInvSQL = EEInvSQL + " " + TEInvSQL;
                        EEInvSQL = EEInvSQL + " GROUP BY ProjectID, ELBillable ";

                        strCreateTable = InvSQL + "  UNION ALL " + EEInvSQL + " ;";
                        // The result of this third query replaces rstTEEL whatever its size, since
                        // no further reduction is attempted.
                        rstTEEL = GlbProc.gf_GetDataTable(ref BQPTMain.cnGlobal, strCreateTable, 0, 10, 500000, true);
                    }
                }

                // Opening the writer on this path creates or overwrites InvTEEL.csv in the
                // application's startup folder, which is the file the importer is pointed at
                // below.
                InvCSV = new StreamWriter(Application.StartupPath + @"\InvTEEL.csv");
                iEntryCount = 0;
                // iEntryCount is the number of lines the file will hold and is written into every
                // line. It starts at the entry row count and gains one for each optional line
                // written after the loop. Each test below mirrors the condition of its writer
                // block. For example, 4 entry rows plus a discount and a service tax put 6 on
                // every line.
                iEntryCount = rstTEEL.Rows.Count;

                // The fixed-fee line counts only for cost-plus contracts, matching the writer
                // block after the loop.
                if (isCostPlusContract && FixedFeeAmt != "" && double.Parse(FixedFeeAmt) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                if (TransactionInvDiscount != "" && double.Parse(TransactionInvDiscount) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                if (totalServiceTaxAmt != "" && double.Parse(totalServiceTaxAmt) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                if (MainServiceTaxAmt != "" && double.Parse(MainServiceTaxAmt) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                if (totExpenseTaxAmt != "" && double.Parse(totExpenseTaxAmt) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                if (MainExpenseTaxAmt != "" && double.Parse(MainExpenseTaxAmt) > 0)
                {
                    iEntryCount = iEntryCount + 1;
                }

                // The lump expense line counts only when the query returned no expense rows (Type
                // <> 0) and ExpAmt is positive. Conversion.Val reads the leading number in the
                // text.
                drSel = rstTEEL.Select("Type <> 0");
                if (drSel != null && drSel.Length == 0)
                {
                    if (ExpAmt != "" && Conversion.Val(ExpAmt) > 0)
                    {
                        iEntryCount = iEntryCount + 1;
                    }
                }

                // With no entry rows, nothing is written or imported even if fixed-fee, discount
                // or tax amounts were passed, and the finally block still deletes the empty file.
                if (rstTEEL.Rows.Count > 0)
                {
                    // Terms are fetched once for the caller's client and the invoice date, and an
                    // unreadable date makes Conversions.ToDate throw, ending in false. The array
                    // must have at least five elements: 0, 2 and 3 are written as given, 1 is a
                    // percentage applied to each line's amount, and 4 accumulates across lines.
                    strTerms = fpGetInvoiceTerms(ClientID, Conversions.ToDate(InvoiceDate));
                    for (I = 0; I <= rstTEEL.Rows.Count - 1; I++)
                    {
                        // Type is the literal 0 or 1 set by the union, splitting time-entry rows
                        // from expense rows.
                        if (Operators.ConditionalCompareObjectEqual(rstTEEL.Rows[I]["Type"], 0, false))
                        {
                            dblAmt = 0;
                            // Non-numeric service totals become "0", so the writer blocks after
                            // the loop see zero and skip their lines. Because the count above
                            // already parsed any non-empty value, this only changes empty strings.
                            if (!Versioned.IsNumeric(totalServiceTaxAmt))
                            {
                                totalServiceTaxAmt = "0";
                            }

                            if (!Versioned.IsNumeric(MainServiceTaxAmt))
                            {
                                MainServiceTaxAmt = "0";
                            }

                            if (!Versioned.IsNumeric(TotServiceAmt))
                            {
                                TotServiceAmt = "0";
                            }

                            if (!Information.IsDBNull(rstTEEL.Rows[I]["WUDMK"]))
                            {
                                dblQty = Conversions.ToDouble(rstTEEL.Rows[I]["WUDMK"]);
                            }
                            else
                            {
                                dblQty = 1;
                            }

                            if (dblQty < 0)
                            {
                                dblQty = 0;
                            }

                            strQty = Conversions.ToString(Conversions.ToDouble(rstTEEL.Rows[I]["HrsUnits"]) * dblQty);
                            dblPrice = Conversions.ToDouble(rstTEEL.Rows[I]["Rate"]);
                            // dblPrice serves only as a billability test. It is the row's rate,
                            // forced to 0 when Bill is present and not -1, while a DBNull Bill
                            // leaves the rate as it is.
                            if (!Information.IsDBNull(rstTEEL.Rows[I]["Bill"]))
                            {
                                if (Operators.ConditionalCompareObjectNotEqual(rstTEEL.Rows[I]["Bill"], -1, false))
                                {
                                    dblPrice = 0;
                                }
                            }

                            dblAmt = Conversions.ToDouble(rstTEEL.Rows[I]["ChargeAmt"]);

                            // FormatNumber rounds to two decimals before the value is converted
                            // back, so 123.456 becomes 123.46. A zero price then sets the amount
                            // to 0, so non-billable or zero-rate rows still go out as zero-amount
                            // lines and stay in the count.
                            dblAmt = Conversions.ToDouble(Operators.ConcatenateObject(
                                Strings.FormatNumber(Conversions.ToDouble(dblAmt), 2, TriState.UseDefault,
                                    TriState.UseDefault, TriState.UseDefault), ""));
                            if (dblPrice == 0)
                            {
                                dblAmt = 0;
                            }

                            strAmt = Conversions.ToString(dblAmt);

                            strChargeID = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["ID"], ""));
                            // The receivable account is the project's "_INV_AR" account for
                            // BQProjectID, or the caller's arAccount when that is empty. It is
                            // looked up again for every line.
                            strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                            if (strArFordAppForDirDep == "")
                            {
                                strArFordAppForDirDep = arAccount;
                            }

                            // The income account is tried from the account tied to this activity
                            // ID, then the "_INV_GL_SA" setting, then SalesAccount. The expense
                            // branch passes 1 where this passes 0.
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetIDAccounts(strChargeID, ref BQConn, false, 0);
                            if (strForIDsaleIfIDsaleIfIDc == "")
                            {
                                strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_SA", ref BQConn, "");
                            }

                            if (strForIDsaleIfIDsaleIfIDc == "")
                            {
                                strForIDsaleIfIDsaleIfIDc = SalesAccount;
                            }

                            // The item ID is the activity's PTLinkID mapped through dsItem. When
                            // that yields an empty string, the raw activity ID is used with one
                            // trailing colon removed, so "Design:" becomes "Design".
                            strChargeID =
                                GetItemID(ref dsItem,
                                    GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Activity WHERE ActivityID='" +
                                                                  strChargeID.Replace("'", "''") +
                                                                  "'", ref BQConn));

                            if (strChargeID == "")
                            {
                                strChargeID = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["ID"], ""));
                                if (strChargeID.EndsWith(":"))
                                {
                                    strChargeID = strChargeID.Substring(0, strChargeID.Length - 1);
                                }
                            }

                            // The lookup always starts from OrigClientID, so one row's result
                            // never feeds the next. The last value found is also what the lines
                            // written after the loop use.
                            ClientID = GetClientIDByGUID(ref dsClient,
                                GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Client WHERE ClientID='" + (OrigClientID ?? "").Replace("'", "''") + "'", ref BQConn));

                            if (ClientID == "")
                            {
                                ClientID = OrigClientID;
                            }

                            strDesc = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["Description"], ""));
                            try
                            {
                                // Qty and Rate take HrsUnits and Rate as the query returned them,
                                // which are group sums in the grouped forms. If either conversion
                                // throws, both fall back to 1.
                                strQty = Conversions.ToString(Operators.MultiplyObject(rstTEEL.Rows[I]["HrsUnits"], 1));
                                strRate = Conversions.ToString(Operators.MultiplyObject(rstTEEL.Rows[I]["Rate"], 1));
                            }
                            catch (Exception ex)
                            {
                                strQty = "1";
                                strRate = "1";
                            }

                            // Each line has 26 comma-separated columns in a fixed order: client,
                            // an empty column, date and invoice number, five empty columns, then
                            // receivable account, amount, and so on. The 26 field indexes
                            // registered with the importer below follow the same order. Quoted
                            // fields keep their text, while unquoted ones have commas stripped so
                            // they cannot split a column.
                            InvCSV.Write("\"" + ClientID + "\",");
                            InvCSV.Write(",");
                            InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                            InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                            // The amount goes out negated, so a 200.00 charge is written as -200.
                            // The same figure repeats in the twentieth column.
                            InvCSV.Write((Conversions.ToDouble(strAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("FALSE,");
                            // Every line of the file carries the same total, counted before the
                            // loop.
                            InvCSV.Write(iEntryCount + ",");
                            InvCSV.Write(strQty + ",");
                            InvCSV.Write("\"" + strChargeID + "\",");
                            InvCSV.Write("\"" + strDesc + "\",");
                            InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                            InvCSV.Write(strRate + ",");
                            InvCSV.Write("1,");
                            InvCSV.Write((Conversions.ToDouble(strAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("\"" + ProjectID + "\",");
                            InvCSV.Write("\"" + strTerms[0] + "\",");
                            // strTerms[4] grows by strTerms[1] percent of each line's unnegated
                            // amount, and the new total is written, so each line shows a running
                            // sum. Starting from 0 with 2 percent, lines of 100 and 50 write 2 and
                            // then 3, and the extra lines after the loop keep adding to it.
                            strTerms[4] =
                                Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                     (Conversions.ToDouble(strTerms[1])*
                                                      Conversions.ToDouble(strAmt))/100);
                            InvCSV.Write(strTerms[4] + ",");
                            InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                            InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                            InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                            InvCSV.WriteLine();
                        }
                        else
                        {
                            // Expense rows use the same layout with four differences. There is no
                            // rounding step, and the amount itself rather than a price is zeroed
                            // for non-billable rows. The account chain ends in "_INV_GL_EA" and
                            // ExpenseAccount, and the item link comes from the Expense table.
                            dblAmt = 0;
                            if (!Versioned.IsNumeric(totExpenseTaxAmt))
                            {
                                totExpenseTaxAmt = "0";
                            }

                            // As in the service branch, this affects only empty strings, which
                            // become "0" so the tax blocks below skip their lines.
                            if (!Versioned.IsNumeric(MainExpenseTaxAmt))
                            {
                                MainExpenseTaxAmt = "0";
                            }

                            if (!Versioned.IsNumeric(TotExpenseAmt))
                            {
                                TotExpenseAmt = "0";
                            }

                            // ChargeAmt is already at two decimals from the query, so it is taken
                            // as it is.
                            dblAmt = Conversions.ToDouble(rstTEEL.Rows[I]["ChargeAmt"]);
                            if (!Information.IsDBNull(rstTEEL.Rows[I]["Bill"]))
                            {
                                if (Operators.ConditionalCompareObjectNotEqual(rstTEEL.Rows[I]["Bill"], -1, false))
                                {
                                    dblAmt = 0;
                                }
                            }

                            strAmt = Conversions.ToString(dblAmt);

                            strChargeID = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["ID"], ""));
                            strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                            if (strArFordAppForDirDep == "")
                            {
                                strArFordAppForDirDep = arAccount;
                            }

                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetIDAccounts(strChargeID, ref BQConn, false, 1);
                            if (strForIDsaleIfIDsaleIfIDc == "")
                            {
                                strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_EA", ref BQConn, "");
                            }

                            if (strForIDsaleIfIDsaleIfIDc == "")
                            {
                                strForIDsaleIfIDsaleIfIDc = ExpenseAccount;
                            }

                            strChargeID =
                                GetItemID(ref dsItem,
                                    GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Expense WHERE ExpID='" +
                                                                  strChargeID.Replace("'", "''") +
                                                                  "'", ref BQConn));

                            // The fallback works as in the service branch: the raw expense ID with
                            // one trailing colon removed.
                            if (strChargeID == "")
                            {
                                strChargeID = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["ID"], ""));
                                if (strChargeID.EndsWith(":"))
                                {
                                    strChargeID = strChargeID.Substring(0, strChargeID.Length - 1);
                                }
                            }

                            ClientID = GetClientIDByGUID(ref dsClient,
                                GlbProc.gf_ExecuteQueryScalar("SELECT PTLinkID FROM Client WHERE ClientID='" + (OrigClientID ?? "").Replace("'", "''") + "'", ref BQConn));

                            if (ClientID == "")
                            {
                                ClientID = OrigClientID;
                            }

                            strDesc = Conversions.ToString(Operators.ConcatenateObject(rstTEEL.Rows[I]["Description"], ""));
                            try
                            {
                                strQty = Conversions.ToString(Operators.MultiplyObject(rstTEEL.Rows[I]["HrsUnits"], 1));
                                strRate = Conversions.ToString(Operators.MultiplyObject(rstTEEL.Rows[I]["Rate"], 1));
                            }
                            catch (Exception ex)
                            {
                                strQty = "1";
                                strRate = "1";
                            }

                            InvCSV.Write("\"" + ClientID + "\",");
                            InvCSV.Write(",");
                            InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                            InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                            InvCSV.Write((Conversions.ToDouble(strAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("FALSE,");
                            InvCSV.Write(iEntryCount + ",");
                            InvCSV.Write(strQty + ",");
                            InvCSV.Write("\"" + strChargeID + "\",");
                            InvCSV.Write("\"" + strDesc + "\",");
                            InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                            InvCSV.Write(strRate + ",");
                            InvCSV.Write("1,");
                            InvCSV.Write((Conversions.ToDouble(strAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("\"" + ProjectID + "\",");
                            InvCSV.Write("\"" + strTerms[0] + "\",");
                            strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                               (Conversions.ToDouble(strTerms[1])*
                                                                Conversions.ToDouble(strAmt))/100);
                            InvCSV.Write(strTerms[4] + ",");
                            InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                            InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                            InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                            InvCSV.WriteLine();
                        }
                    }

                    // The fixed-fee line's income account comes from the "_INV_GL_SA" setting and
                    // then SalesAccount, with no per-item lookup. Item and description are
                    // literally "Fixed Fee", and quantity and rate are both 1.
                    if (isCostPlusContract && FixedFeeAmt != "" && double.Parse(FixedFeeAmt) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_SA", ref BQConn, "");
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = SalesAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        // This column prefixes "-" to the caller's text, while the twentieth
                        // column negates the parsed number. For the positive values that reach
                        // this block, both give the same figure.
                        InvCSV.Write("-" + FixedFeeAmt.Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("\"Fixed Fee\",");
                        InvCSV.Write("Fixed Fee,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write((Conversions.ToDouble(FixedFeeAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(FixedFeeAmt))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // The discount line writes its amount unnegated, unlike every other line, and
                    // repeats it in the quantity column. Its account is the project's "_PRJ_DISC"
                    // account, then SalesAccount.
                    if (TransactionInvDiscount != "" && double.Parse(TransactionInvDiscount) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetProjectAccounts(BQProjectID, "_PRJ_DISC", ref BQConn);
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = SalesAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvDiscount.Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write(TransactionInvDiscount.Replace(",", "") + ",");
                        InvCSV.Write("\"Act:Discount\",");
                        InvCSV.Write("Discount Applied,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write(TransactionInvDiscount.Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        // The discount also adds its percentage share to the running terms total.
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(TransactionInvDiscount))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // For service tax, the account comes from the project's "_INV_GL_ST" account,
                    // then the setting of the same name, then SalesAccount. Item and description
                    // are the literal "BQServiceTaxAmt".
                    if (totalServiceTaxAmt != "" && double.Parse(totalServiceTaxAmt) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_GL_ST", ref BQConn);
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ST", ref BQConn, "");
                        }

                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = SalesAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        InvCSV.Write((Conversions.ToDouble(totalServiceTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("\"BQServiceTaxAmt\",");
                        InvCSV.Write("BQServiceTaxAmt,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write((Conversions.ToDouble(totalServiceTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(totalServiceTaxAmt))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // Expense tax follows the same three-step chain with "_INV_GL_ET", ending in
                    // ExpenseAccount instead.
                    if (totExpenseTaxAmt != "" && double.Parse(totExpenseTaxAmt) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_GL_ET", ref BQConn);
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_ET", ref BQConn, "");
                        }

                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = ExpenseAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        InvCSV.Write((Conversions.ToDouble(totExpenseTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("\"BQExpenseTaxAmt\",");
                        InvCSV.Write("BQExpenseTaxAmt,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write((Conversions.ToDouble(totExpenseTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(totExpenseTaxAmt))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // The main service tax line uses the "_INV_GL_MST" chain, ending in
                    // SalesAccount. These lines are written in a different order from the counting
                    // above, and only the count has to agree.
                    if (MainServiceTaxAmt != "" && double.Parse(MainServiceTaxAmt) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_GL_MST", ref BQConn);
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MST", ref BQConn, "");
                        }

                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = SalesAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        InvCSV.Write((Conversions.ToDouble(MainServiceTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("\"BQMainServiceTaxAmt\",");
                        InvCSV.Write("BQMainServiceTaxAmt,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write((Conversions.ToDouble(MainServiceTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(MainServiceTaxAmt))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // The main expense tax line uses the "_INV_GL_MET" chain, ending in
                    // ExpenseAccount.
                    if (MainExpenseTaxAmt != "" && double.Parse(MainExpenseTaxAmt) > 0)
                    {
                        strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                        if (strArFordAppForDirDep == "")
                        {
                            strArFordAppForDirDep = arAccount;
                        }

                        strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_GL_MET", ref BQConn);
                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetSettings("PEACHT", "_INV_GL_MET", ref BQConn, "");
                        }

                        if (strForIDsaleIfIDsaleIfIDc == "")
                        {
                            strForIDsaleIfIDsaleIfIDc = ExpenseAccount;
                        }

                        InvCSV.Write("\"" + ClientID + "\",");
                        InvCSV.Write(",");
                        InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                        InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(",");
                        InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                        InvCSV.Write((Conversions.ToDouble(MainExpenseTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("FALSE,");
                        InvCSV.Write(iEntryCount + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("\"BQMainExpenseTaxAmt\",");
                        InvCSV.Write("BQMainExpenseTaxAmt,");
                        InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                        InvCSV.Write("1,");
                        InvCSV.Write("1,");
                        InvCSV.Write((Conversions.ToDouble(MainExpenseTaxAmt)*-1).ToString().Replace(",", "") + ",");
                        InvCSV.Write("\"" + ProjectID + "\",");
                        InvCSV.Write("\"" + strTerms[0] + "\",");
                        strTerms[4] = Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                           (Conversions.ToDouble(strTerms[1])*
                                                            Conversions.ToDouble(MainExpenseTaxAmt))/100);
                        InvCSV.Write(strTerms[4] + ",");
                        InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                        InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                        InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                        InvCSV.WriteLine();
                    }

                    // The lump expense line stands in for expenses only when the query returned
                    // none. Its account comes from the per-ID lookup for "EXPENSE" and then
                    // ExpenseAccount, with no settings step in between.
                    drSel = rstTEEL.Select("Type <> 0");
                    if (drSel != null && drSel.Length == 0)
                    {
                        if (ExpAmt != "" && Conversion.Val(ExpAmt) > 0)
                        {
                            strForIDsaleIfIDsaleIfIDc = GlbProc.gf_GetIDAccounts("EXPENSE", ref BQConn, false, 1);
                            if (strForIDsaleIfIDsaleIfIDc == "")
                            {
                                strForIDsaleIfIDsaleIfIDc = ExpenseAccount;
                            }

                            strArFordAppForDirDep = GlbProc.gf_GetProjectAccounts(BQProjectID, "_INV_AR", ref BQConn);
                            if (strArFordAppForDirDep == "")
                            {
                                strArFordAppForDirDep = arAccount;
                            }

                            InvCSV.Write("\"" + ClientID + "\",");
                            InvCSV.Write(",");
                            InvCSV.Write(InvoiceDate.Replace(",", "") + ",");
                            InvCSV.Write(TransactionInvNum.Replace(",", "") + ",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(",");
                            InvCSV.Write(strArFordAppForDirDep.Replace(",", "") + ",");
                            InvCSV.Write((Conversions.ToDouble(ExpAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("FALSE,");
                            InvCSV.Write(iEntryCount + ",");
                            InvCSV.Write("1,");
                            InvCSV.Write("\"EXPENSE\",");
                            InvCSV.Write("\"Expense\",");
                            InvCSV.Write(strForIDsaleIfIDsaleIfIDc.Replace(",", "") + ",");
                            InvCSV.Write("1,");
                            InvCSV.Write("1,");
                            InvCSV.Write((Conversions.ToDouble(ExpAmt)*-1).ToString().Replace(",", "") + ",");
                            InvCSV.Write("\"" + ProjectID + "\",");
                            InvCSV.Write("\"" + strTerms[0] + "\",");
                            strTerms[4] =
                                Conversions.ToString(Conversions.ToDouble(strTerms[4]) +
                                                     (Conversions.ToDouble(strTerms[1])*
                                                      Conversions.ToDouble(ExpAmt))/100);
                            InvCSV.Write(strTerms[4] + ",");
                            InvCSV.Write(strTerms[2].Replace(",", "") + ",");
                            InvCSV.Write(strTerms[3].Replace(",", "") + ",");
                            InvCSV.Write("" + pProjectPO.Replace(",", "") + "");
                            InvCSV.WriteLine();
                        }
                    }
                }
                else
                {
                    ff_TransferRegularInvoice = false;
                    return ff_TransferRegularInvoice;
                }

                // Closing here flushes every buffered line to disk before the importer opens the
                // file. The finally block closes the writer again afterwards.
                InvCSV.Close();

                // Importer is a class field created by late binding on pApplicaion for transaction
                // import, so each call replaces the previous importer.
                Importer = (PeachtreeAccounting.Import)NewLateBinding.LateGet(pApplicaion, null, "CreateImporter",
                    new object[] { PeachtreeAccounting.PeachwIEObj.peachwIEObjTransaction }, null, null, null);
                // The list is cleared and refilled so that exactly these 26 indexes, in this
                // order, pair with the 26 columns of each line. With no header row to name the
                // columns, adding, removing or moving a column means changing this list the same
                // way.
                Importer.ClearImportFieldList();
                Importer.AddToImportFieldList(0);
                Importer.AddToImportFieldList(1);
                Importer.AddToImportFieldList(3);
                Importer.AddToImportFieldList(2);
                Importer.AddToImportFieldList(9);
                Importer.AddToImportFieldList(10);
                Importer.AddToImportFieldList(11);
                Importer.AddToImportFieldList(12);
                Importer.AddToImportFieldList(13);
                Importer.AddToImportFieldList(23);
                Importer.AddToImportFieldList(24);
                Importer.AddToImportFieldList(60);
                Importer.AddToImportFieldList(32);
                Importer.AddToImportFieldList(36);
                Importer.AddToImportFieldList(37);
                Importer.AddToImportFieldList(38);
                Importer.AddToImportFieldList(39);
                Importer.AddToImportFieldList(40);
                Importer.AddToImportFieldList(41);
                Importer.AddToImportFieldList(42);
                Importer.AddToImportFieldList(46);
                Importer.AddToImportFieldList(21);
                Importer.AddToImportFieldList(19);
                Importer.AddToImportFieldList(18);
                Importer.AddToImportFieldList(20);
                Importer.AddToImportFieldList(15);
                Importer.SetFilename(Application.StartupPath + @"\InvTEEL.Csv");
                Importer.SetFileType(PeachtreeAccounting.PeachwIEFileType.peachwCommaSeparated);
                // Passing 0 declares the file has no header row, and 0 is also passed to the
                // duplicate-warning setting.
                Importer.SetFileIncludesHeadersFlag(0);
                Importer.SetWarnBeforeImportingDuplicates(0);
                // The importer returns the GUIDs of what it created through the out array.
                Importer.ImportAndReturnGUIDs(out arrGUIDs);
                if (arrGUIDs.Length > 0)
                {
                    // Only the first GUID is used. Its braces are stripped before it is passed to
                    // gf_AppendSQLUpdateString with type "guid", which formats it for the current
                    // provider.
                    strProjectID = Conversions.ToString(arrGUIDs.GetValue(0));
                    strProjectID = strProjectID.Replace("}", "");
                    strProjectID = strProjectID.Replace("{", "");
                    // The update links this transaction by ID, and also any row that matches
                    // fsSendWhere and carries the same invoice number. That way every transaction
                    // of a joint invoice gets the same PTLinkID. The invoice number fills the ?
                    // placeholder as a parameter.
                    strCreateTable = "UPDATE TransactionTable SET ";
                    strCreateTable = Conversions.ToString(Operators.ConcatenateObject(strCreateTable,
                        GlbProc.gf_AppendSQLUpdateString("PTLinkID", strProjectID, "guid", BQPTMain.bqDataProvider)));
                    strCreateTable = Conversions.ToString(Operators.ConcatenateObject(strCreateTable, " WHERE "));
                    strCreateTable = Conversions.ToString(Operators.AddObject(strCreateTable,
                        Operators.ConcatenateObject(
                            "(" + GlbProc.gf_AppendSQLUpdateString("TransactionID", TransactionID, "guid",
                                BQPTMain.bqDataProvider),
                            " OR ((" + fsSendWhere + ") AND TransactionInvNum = ?));")));
                    GlbProc.gf_ExecuteQuery(strCreateTable, ref BQConn, TransactionInvNum);
                }

                // This is reached whenever the import call returns. An empty GUID array still
                // gives true, just without a link update.
                ff_TransferRegularInvoice = true;
                return ff_TransferRegularInvoice;
            }
            catch (Exception ex)
            {
                // Any exception along the way (parsing, dates, lookups or the import) gives false
                // with no message. A failure before the update leaves PTLinkID unchanged.
                ff_TransferRegularInvoice = false;
                return ff_TransferRegularInvoice;
            }
            finally
            {
                // Once the file has been opened, this closes it and deletes InvTEEL.csv on every
                // exit: success, the early return for no rows, and the catch.
                if (InvCSV != null)
                {
                    InvCSV.Close();
                    Microsoft.VisualBasic.FileSystem.Kill(Application.StartupPath + @"\InvTEEL.csv");
                }
            }
        }

        #endregion
    }
}
