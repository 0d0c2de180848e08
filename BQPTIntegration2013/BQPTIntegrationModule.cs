/*
 * Sends records to the Sage 50 company or brings them in, and opens the sync settings.
 * SendDataToPT and GetDataFromPT pass a kind name to ff_Transfer, except that "Sync" on the
 * receive side opens the settings dialog. ff_Transfer resolves the kind, checks the connection
 * through ff_Open, opens the Sage company and only then shows the progress window. ff_Open also
 * copies the connection and its provider into BQPTMain's shared statics, which the transfers read.
 * The methods return true when the transfer was refused, failed or was cancelled, and false when
 * it finished or the kind is unknown. ShowSyncSettings builds its dialog in code and writes
 * settings back only on Save.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BQPTIntegration2013;
using BQPTIntegration2013.BQInvoice;

/// <summary>
/// The main window's Sage 50 menu: sends the company's records to the Sage company and brings
/// Sage's records in (lists: clients, projects, activities, expense items, accounts; employees,
/// vendors, time and expenses, invoices, payments, vendor bills, purchase orders), with a progress
/// window, each record keeping its Sage GUID in PTLinkID so that nothing goes twice; "Sync" opens
/// the sync settings. A call gives True when the transfer could not be
/// done or was cancelled, so that the menu's "All" stops there.
/// </summary>
public static class BQPTIntegrationModule
{
    private const string Caption = "VelroVio <--> Sage 50";
    /// <summary>
    /// Stays null until the setter is used; the getter then falls back to the program's connection.
    /// </summary>
    private static OleDbConnection connection;

    /// <summary>The company database; unless set, the program's open connection (its cnGlobal).</summary>
    public static OleDbConnection Connection
    {
        // The fallback is not cached, so each read without a set connection repeats the reflection
        // search.
        get { return connection ?? ff_ProgramConnection(); }
        set { connection = value; }
    }

    private static OleDbConnection ff_ProgramConnection()
    {
        Assembly program = Assembly.GetEntryAssembly();
        if (program == null) return null;
        Type[] types;
        try { types = program.GetTypes(); }
        catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
        // Takes the first type found that has a public static field of this name and type.
        FieldInfo field = types.Select(t => t.GetField("cnGlobal", BindingFlags.Public | BindingFlags.Static)).FirstOrDefault(f => f != null && f.FieldType == typeof(OleDbConnection));
        return field == null ? null : (OleDbConnection)field.GetValue(null);
    }

    public static bool SendDataToPT(string pType)
    {
        return ff_Transfer(pType, true);
    }

    public static bool GetDataFromPT(string pType)
    {
        // The name is compared without regard to case, and the settings branch always returns
        // false.
        if (!string.Equals(pType, "Sync", StringComparison.OrdinalIgnoreCase)) return ff_Transfer(pType, false);
        OleDbConnection conn = ff_Open();
        if (conn != null) ShowSyncSettings(conn);
        return false;
    }

    private static OleDbConnection ff_Open()
    {
        OleDbConnection conn = Connection;
        if (conn == null || conn.State != ConnectionState.Open)
        {
            MessageBox.Show("No company is open.", Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return null;
        }
        // Sets shared statics that the transfer classes read, so this must run before any transfer
        // starts.
        BQPTMain.cnGlobal = conn;
        // The provider label depends only on the provider name. Example: "Microsoft.Jet.OLEDB.4.0"
        // gives "JET".
        BQPTMain.bqDataProvider = conn.Provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) >= 0 ? "JET" : "SQL";
        return conn;
    }

    private static bool ff_Transfer(string pType, bool pbSend)
    {
        // Invoices can only be sent, so receiving "Invoice" is looked up as a list or a record
        // kind instead.
        bool invoices = pbSend && string.Equals(pType, "Invoice", StringComparison.OrdinalIgnoreCase);
        clsSageList list = clsSageList.Find(pType);
        // A list match takes precedence, and the record kinds are searched only when no list
        // matches.
        clsSageRecords records = invoices || list != null ? null : clsSageRecords.Find(pType);
        if (!invoices && list == null && records == null)
        {
            MessageBox.Show("Sage 50 keeps no " + pType + " records.", Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }
        OleDbConnection conn = ff_Open();
        // No open company counts as a failure, so a run over all kinds stops here.
        if (conn == null) return true;
        object company;
        try { company = clsSageList.OpenCompany(conn); }
        catch (Exception ex)
        {
            MessageBox.Show("The Sage 50 company could not be opened." + Environment.NewLine + ex.Message + Environment.NewLine + "Choose it under Sage 50 > Sync Settings.", Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            return true;
        }
        string result;
        var progress = new frmProgess();
        try
        {
            progress.Show();
            if (invoices)
            {
                const string sent = "SELECT COUNT(DISTINCT TransactionInvNum) FROM TransactionTable WHERE PTLinkID IS NOT NULL";
                // The number of sent invoices is the change in distinct linked invoice numbers.
                // Example: 40 before and 43 after reports 3.
                int before = int.Parse(GlbProc.gf_ExecuteQueryScalar(sent, ref conn));
                var transfer = new clsBQInvoice();
                transfer.SendInvoices(ref conn, ref company, ref progress);
                // A cancel returns true. The finally block still disposes the progress window.
                if (transfer.CancelPressed) return true;
                result = "Invoices sent to Sage 50: " + (int.Parse(GlbProc.gf_ExecuteQueryScalar(sent, ref conn)) - before) + ".";
            }
            else if (records != null)
            {
                progress.lblProgress.Text = (pbSend ? "Sending " : "Getting ") + records.Caption.ToLower();
                // Lets the progress label repaint before the transfer blocks the UI thread.
                Application.DoEvents();
                result = pbSend ? records.Send(conn, company) : records.Receive(conn, company);
            }
            else
            {
                progress.lblProgress.Text = (pbSend ? "Sending " : "Getting ") + list.Caption.ToLower();
                Application.DoEvents();
                int[] done = pbSend ? list.Send(conn, company) : list.Receive(conn, company);
                // done[0] is the number of records added and done[1] the number linked to an
                // existing record with the same ID.
                result = list.Caption + (pbSend ? " sent to Sage 50: " : " brought in from Sage 50: ") + done[0] + " added, " + done[1] + " linked to records of the same ID.";
            }
        }
        catch (Exception ex)
        {
            progress.Close();
            // The error is written to the log and, because the second argument is true, shown to
            // the user.
            GlbProc.WriteToLogFile("Error while exchanging " + pType + " records with Sage 50: " + ex.Message, true);
            return true;
        }
        finally
        {
            // Runs on every path, including the cancel return, after the window has been closed or
            // left open.
            progress.Dispose();
        }
        MessageBox.Show(result, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        return false;
    }

    /// <summary>
    /// The sync settings: the Sage company file, the default accounts invoices need (receivables,
    /// service income, expense income), payments (cash) and vendor bills and purchase orders
    /// (payables, expense) and when to be reminded to send on leaving (REMINDER_PT).
    /// </summary>
    public static void ShowSyncSettings(OleDbConnection pConn)
    {
        string[] when = { "EXIT", "DAILY", "WEEKLY", "MONTHLY", "NEVER" };
        string[] days = { "SUNDAY", "MONDAY", "TUESDAY", "WEDNESDAY", "THURSDAY", "FRIDAY", "SATURDAY" };
        string[][] fields = { new[] { "PEACHT", "COMPANYFILE", "Sage 50 company file" }, new[] { "PEACHT", "_INV_AR", "Accounts receivable account" },
            new[] { "PEACHT", "_ACT_GLINCOME", "Service income account" }, new[] { "PEACHT", "_EXP_GLINCOME", "Expense income account" },
            new[] { "PEACHT", "_PAY_CASH", "Cash account (payments)" }, new[] { "PEACHT", "_VB_AP", "Accounts payable account" },
            new[] { "PEACHT", "_VB_GLEXPENSE", "Purchase expense account" } };
        // With seven settings, y = 12 + 7 * 30 = 222. The reminder row sits at y, the buttons at y
        // + 80, and the form is y + 118 high.
        int y = 12 + fields.Length * 30;
        using (var form = new Form { Text = "Sage 50 Sync Settings", FormBorderStyle = FormBorderStyle.FixedDialog, MaximizeBox = false, MinimizeBox = false, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterScreen, ClientSize = new Size(460, y + 118) })
        {
            var boxes = new TextBox[fields.Length];
            for (int i = 0; i < fields.Length; i++)
            {
                form.Controls.Add(new Label { Text = fields[i][2] + ":", Location = new Point(12, 16 + i * 30), AutoSize = true });
                // The first box shows the company file that clsSageList resolves rather than the
                // raw stored setting.
                boxes[i] = new TextBox { Bounds = new Rectangle(190, 12 + i * 30, 258, 20), Text = i == 0 ? clsSageList.CompanyFile(pConn) : GlbProc.gf_GetSettings(fields[i][0], fields[i][1], ref pConn, "") };
                form.Controls.Add(boxes[i]);
            }
            // If several reminder keys read "True", the last one in the when array wins. If none
            // does, NEVER is selected.
            string now = when.LastOrDefault(w => string.Equals(GlbProc.gf_GetSettings("REMINDER_PT", w, ref pConn, ""), "True", StringComparison.OrdinalIgnoreCase)) ?? "NEVER";
            var remind = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Bounds = new Rectangle(190, y, 100, 21) };
            remind.Items.AddRange(when);
            remind.SelectedItem = now;
            var day = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Bounds = new Rectangle(296, y, 100, 21) };
            day.Items.AddRange(days);
            // The stored day is upper-cased before matching, and an unknown value selects MONDAY.
            day.SelectedItem = days.FirstOrDefault(d => d == GlbProc.gf_GetSettings("REMINDER_PT", "WEEKLYON", ref pConn, "MONDAY").ToUpper()) ?? "MONDAY";
            var date = new NumericUpDown { Minimum = 1, Maximum = 31, Bounds = new Rectangle(402, y, 46, 20) };
            // Val reads the leading number, and the result is clamped to 1–31. Example: "45"
            // becomes 31 and "0" becomes 1.
            date.Value = Math.Max(1, Math.Min(31, (int)Microsoft.VisualBasic.Conversion.Val(GlbProc.gf_GetSettings("REMINDER_PT", "DAYON", ref pConn, "1"))));
            var save = new Button { Text = "Save", Bounds = new Rectangle(292, y + 80, 75, 26), DialogResult = DialogResult.OK };
            var close = new Button { Text = "Close", Bounds = new Rectangle(373, y + 80, 75, 26), DialogResult = DialogResult.Cancel };
            form.Controls.Add(new Label { Text = "Remind me to send:", Location = new Point(12, y + 4), AutoSize = true });
            form.Controls.AddRange(new Control[] { remind, day, date, save, close });
            form.AcceptButton = save;
            form.CancelButton = close;
            // Close or Escape leaves every setting unchanged.
            if (form.ShowDialog() != DialogResult.OK) return;
            string defaultFile = clsSageList.CompanyFile(pConn);
            for (int i = 0; i < fields.Length; i++)
                if (i > 0 || boxes[0].Text.Trim() != defaultFile) GlbProc.gf_WriteSettings(fields[i][0], fields[i][1], boxes[i].Text.Trim(), pConn);
            // Exactly one reminder key is stored as TRUE and the others as FALSE, matching how the
            // loader reads them back.
            foreach (string w in when) GlbProc.gf_WriteSettings("REMINDER_PT", w, w == (string)remind.SelectedItem ? "TRUE" : "FALSE", pConn);
            GlbProc.gf_WriteSettings("REMINDER_PT", "WEEKLYON", (string)day.SelectedItem, pConn);
            // The weekday and day of the month are saved whatever frequency is chosen.
            GlbProc.gf_WriteSettings("REMINDER_PT", "DAYON", date.Value.ToString(), pConn);
        }
    }
}
