/*
 * Builds a throwaway company database in a unique temp folder and opens one connection to it. It
 * then creates the tables by running the schema script found beside the test assembly. Tests send
 * positional-parameter SQL through Exec and Scalar on that shared connection. Dispose closes the
 * connection and deletes the folder. Dialogs polls the open forms on a timer, closing each visible
 * modal form not on its leave list and recording its caption and text.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Parts.Tests
{
    /// <summary>A new company file made from the program's schema script, opened through the OLE DB stand-in.</summary>
    internal sealed class TestCompany : IDisposable
    {
        /// <summary>
        /// The GUID in "N" format (32 hex digits, no dashes) gives each instance its own folder, so
        /// runs never share a database file.
        /// </summary>
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "PartsTests" + Guid.NewGuid().ToString("N"));
        public readonly string ConnectString;
        public readonly OleDbConnection Conn;

        public TestCompany()
        {
            Directory.CreateDirectory(Folder);
            string file = Path.Combine(Folder, "Company.mdb");
            File.WriteAllBytes(file, new byte[0]);
            ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + file;
            Conn = new OleDbConnection(ConnectString);
            Conn.Open();
            string dir = Path.GetDirectoryName(new Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath);
            // Only whole lines that start with "--" are dropped, before the split, so a ";" inside
            // such a comment cannot start a bogus statement.
            string script = string.Join("\n", File.ReadAllLines(Path.Combine(dir, "Schema", "Company.sql")).Where(l => !l.TrimStart().StartsWith("--")));
            // For "CREATE TABLE A (x INT);\nCREATE TABLE B (y INT);\n" the split gives three
            // pieces; the last is whitespace only and is skipped.
            foreach (string statement in script.Split(';').Where(s => s.Trim() != "")) Exec(statement);
        }

        public int Exec(string sql, params object[] values)
        {
            using (var cmd = new OleDbCommand(sql, Conn))
            {
                // OLE DB binds parameters by position, so values fill the "?" marks in order and
                // their count must match.
                foreach (object value in values) cmd.Parameters.AddWithValue("?", value);
                // Returns the number of rows affected.
                return cmd.ExecuteNonQuery();
            }
        }

        public object Scalar(string sql, params object[] values)
        {
            using (var cmd = new OleDbCommand(sql, Conn))
            {
                foreach (object value in values) cmd.Parameters.AddWithValue("?", value);
                // Returns the first column of the first row, or null when the query returns no
                // rows.
                return cmd.ExecuteScalar();
            }
        }

        public void Setting(string name, string value) => Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", name, value);

        public void Dispose()
        {
            // Closed first so the database file is no longer held open when the folder is deleted
            // recursively.
            Conn.Close();
            Directory.Delete(Folder, true);
        }
    }

    /// <summary>
    /// While it watches, closes each modal window that opens (message boxes …) but those it is told
    /// to leave, keeping "caption: text" of each.
    /// </summary>
    internal sealed class Dialogs : IDisposable
    {
        public readonly List<string> Seen = new List<string>();
        /// <summary>
        /// A Windows Forms timer ticks on the UI thread, and only while messages are pumped, such
        /// as inside a modal loop or during Application.DoEvents.
        /// </summary>
        private readonly Timer timer = new Timer { Interval = 50 };

        public Dialogs(params Type[] leave)
        {
            timer.Tick += (s, e) =>
            {
                // ToList takes a snapshot because closing a form changes Application.OpenForms.
                // Contains compares exact types, so subclasses of a left type are still closed.
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !leave.Contains(f.GetType())).ToList())
                {
                    // Reads the private field on the form's runtime type. The result is null when
                    // that type lacks the field, and the entry then ends in ": ".
                    object text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(form);
                    Seen.Add(form.Text + ": " + text);
                    form.Close();
                }
            };
            timer.Start();
        }

        public void Dispose() => timer.Dispose();
    }
}
