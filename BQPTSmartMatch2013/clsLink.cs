using System.Data.OleDb;

namespace BQPTSmartMatch2013
{
    /// <summary>What the matching shares: the company's provider ("JET" or "SQL").</summary>
    public class BQPTSMMain
    {
        public static string bqDataProvider { get; set; } = "JET";
    }

    /// <summary>Smart Match: links the company's records to Sage 50's by hand. The caller sets the company, then calls start.</summary>
    public class clsLink
    {
        public static string Provider { get; set; } = "JET";
        /// <summary>The company database's file (shown in the title).</summary>
        public static string Database { get; set; } = "";
        public static string ConnectionString { get; set; } = "";
        public static string HelpFile { get; set; } = "";
        public static int HelpIndex { get; set; }
        public static string ApplicationName { get; set; } = "";

        /// <summary>Opens the matching window on the company.</summary>
        public void start()
        {
            using (var conn = new OleDbConnection(ConnectionString))
            {
                conn.Open();
                using (var form = new frmSmartMatch(conn))
                    form.ShowDialog();
            }
        }
    }
}
