using System;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

namespace BQPTIntegration2013
{
    /// <summary>
    /// The company database as the Sage 50 transfers use it: settings (BQSTABLE, ParamName
    /// section_key, as the program keeps them), queries, account look-ups and the transfer log.
    /// </summary>
    public static class GlbProc
    {
        private static OleDbCommand ff_Command(OleDbConnection pConn, string pSQL, params object[] pValues)
        {
            var cmd = new OleDbCommand(pSQL, pConn);
            foreach (object value in pValues) cmd.Parameters.AddWithValue("?", value);
            return cmd;
        }

        /// <summary>The company setting section_key, or the default when it is missing or empty.</summary>
        public static string gf_GetSettings(string pSection, string pKey, ref OleDbConnection pConn, string pDefault)
        {
            using (OleDbCommand cmd = ff_Command(pConn, "SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", pSection + "_" + pKey))
            {
                string value = Convert.ToString(cmd.ExecuteScalar());
                return value == "" ? pDefault : value;
            }
        }

        /// <summary>Stores the company setting section_key.</summary>
        public static void gf_WriteSettings(string pSection, string pKey, string pValue, OleDbConnection pConn)
        {
            using (OleDbCommand cmd = ff_Command(pConn, "UPDATE BQSTABLE SET ParamValue = ? WHERE ParamName = ?", pValue, pSection + "_" + pKey))
                if (cmd.ExecuteNonQuery() > 0) return;
            using (OleDbCommand cmd = ff_Command(pConn, "INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", pSection + "_" + pKey, pValue))
                cmd.ExecuteNonQuery();
        }

        /// <summary>A Sage account set for one project (setting PEACHT_PRJ_&lt;project&gt;_&lt;key&gt;); "" when none.</summary>
        public static string gf_GetProjectAccounts(string pProjectID, string pKey, ref OleDbConnection pConn)
        {
            return gf_GetSettings("PEACHT_PRJ_" + pProjectID, pKey, ref pConn, "");
        }

        /// <summary>
        /// The account an activity (pType 0) or expense code (1) names for itself: its income
        /// account, or its expense account when pbExpenseAccount; "" when it names none.
        /// </summary>
        public static string gf_GetIDAccounts(string pID, ref OleDbConnection pConn, bool pbExpenseAccount, int pType)
        {
            if (pType != 0) return ""; // expense codes name no account of their own
            using (OleDbCommand cmd = ff_Command(pConn, "SELECT " + (pbExpenseAccount ? "ExpenseAccountID" : "IncomeAccountID") + " FROM Activity WHERE ActivityID = ?", pID ?? ""))
                return Convert.ToString(cmd.ExecuteScalar());
        }

        /// <summary>"field = value" for an UPDATE or WHERE; a "guid" value as the provider writes GUIDs.</summary>
        public static string gf_AppendSQLUpdateString(string pField, string pValue, string pType, string pProvider)
        {
            string value = (pValue ?? "").Trim('{', '}').Replace("'", "''");
            if (!string.Equals(pType, "guid", StringComparison.OrdinalIgnoreCase)) return pField + " = '" + value + "'";
            return pField + (string.Equals(pProvider, "JET", StringComparison.OrdinalIgnoreCase) ? " = {guid {" + value + "}}" : " = '{" + value + "}'");
        }

        /// <summary>
        /// The condition the Sage setup puts on what is sent of a kind ("INV" …): records dated
        /// from PEACHT_&lt;kind&gt;_SEND_FROM on; "" when no date is set.
        /// </summary>
        public static string gf_BuildSendFilterString(string pKind, ref OleDbConnection pConn, string pProvider)
        {
            DateTime from;
            if (!DateTime.TryParse(gf_GetSettings("PEACHT", pKind + "_SEND_FROM", ref pConn, ""), out from)) return "";
            return string.Equals(pProvider, "JET", StringComparison.OrdinalIgnoreCase)
                ? "TransactionDate >= #" + from.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture) + "#"
                : "TransactionDate >= '" + from.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'";
        }

        public static DataTable gf_GetDataTable(ref OleDbConnection pConn, string pSQL)
        {
            return gf_GetDataTable(ref pConn, pSQL, 0, 30, 0, true);
        }

        /// <summary>The rows of a query, from pStart, at most pMaxRecords (0: all), waiting at most pTimeout seconds.</summary>
        public static DataTable gf_GetDataTable(ref OleDbConnection pConn, string pSQL, int pStart, int pTimeout, int pMaxRecords, bool pbReadOnly)
        {
            var table = new DataTable();
            using (var adapter = new OleDbDataAdapter(pSQL, pConn))
            {
                adapter.SelectCommand.CommandTimeout = pTimeout;
                if (pMaxRecords > 0) adapter.Fill(pStart, pMaxRecords, table);
                else adapter.Fill(table);
            }
            return table;
        }

        /// <summary>The first value of a query as text ("" when there is none).</summary>
        public static string gf_ExecuteQueryScalar(string pSQL, ref OleDbConnection pConn)
        {
            using (OleDbCommand cmd = ff_Command(pConn, pSQL))
                return Convert.ToString(cmd.ExecuteScalar());
        }

        public static int gf_ExecuteQuery(string pSQL, ref OleDbConnection pConn, params object[] pValues)
        {
            using (OleDbCommand cmd = ff_Command(pConn, pSQL, pValues))
                return cmd.ExecuteNonQuery();
        }

        /// <summary>"(about N minutes left)" from the time taken for the records done so far.</summary>
        public static string gf_CalcTimeLeft(DateTime pStart, int pDone, int pTotal)
        {
            if (pDone <= 0) return "";
            double seconds = (DateTime.Now - pStart).TotalSeconds / pDone * (pTotal - pDone);
            return seconds < 60 ? "(less than a minute left)" : "(about " + Math.Ceiling(seconds / 60) + " minutes left)";
        }

        /// <summary>The transfer log (VelroVioSage50.log beside the program); shown as well when pbShow.</summary>
        public static void WriteToLogFile(string pMessage, bool pbShow)
        {
            File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "  " + pMessage + Environment.NewLine);
            if (pbShow) MessageBox.Show(pMessage, "Sage 50", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        public static string LogFile => Path.Combine(System.Windows.Forms.Application.StartupPath, "VelroVioSage50.log");

        /// <summary>Records when a transfer last ran (setting pKey, e.g. PEACHT_INV_LASTSEND).</summary>
        public static void gf_TimeStampSync(string pKey, OleDbConnection pConn)
        {
            int split = pKey.IndexOf('_');
            gf_WriteSettings(pKey.Substring(0, split), pKey.Substring(split + 1), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture), pConn);
        }
    }
}
