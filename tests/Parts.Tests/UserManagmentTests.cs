/*
 * Drives the user management form on a fresh TestCompany database. The constructor starts a timer
 * that answers any modal dialog that has an accept button: it fills the dialog's text boxes from
 * typed and clicks OK. Dialogs closes and records the other modal forms. Each test seeds rows with
 * SQL, calls Open and edits grid cells, then pumps messages with Application.DoEvents so the
 * timers and handlers run. It then checks the status bar, the recorded messages and the database
 * rows. ProgramLogin checks passwords by calling another assembly's login routine through
 * reflection against the same database.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BQUserManagment2013;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace Parts.Tests
{
    /// <summary>
    /// The user management part opened as the program opens it (frmMain kLicUserMgt) on a new company file. Message
    /// boxes are noted and closed; input boxes and the new group dialog get what the test types.
    /// </summary>
    [Collection("Windows")]
    public partial class UserManagmentTests : IDisposable
    {
        private readonly TestCompany co = new TestCompany();
        /// <summary>
        /// Forms of exactly type Form and frmGroupNew are left open so the answerer can fill them
        /// in. The Dialogs timer would otherwise close them first. Passing true makes construction
        /// throw if that type cannot be loaded.
        /// </summary>
        private readonly Dialogs dialogs = new Dialogs(typeof(Form), Type.GetType("BQUserManagment2013.frmGroupNew, BQUserManagment2013", true));
        private readonly Timer answerer = new Timer { Interval = 50 };
        private frmUserManagment form;
        /// <summary>What the next input box or dialog gets typed into its text boxes, top down, before OK.</summary>
        private string[] typed = new string[0];

        public UserManagmentTests()
        {
            answerer.Tick += (s, e) =>
            {
                // A dialog qualifies only if it has an AcceptButton.
                foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && f.AcceptButton != null).ToList())
                {
                    // Boxes are ordered top down, so typed[0] goes into the highest one. Extra
                    // boxes keep their text and extra typed entries are ignored.
                    var boxes = All(dialog).OfType<TextBox>().OrderBy(t => t.Top).ToList();
                    for (int i = 0; i < boxes.Count && i < typed.Length; i++) boxes[i].Text = typed[i];
                    ((Button)dialog.AcceptButton).PerformClick();
                }
            };
            answerer.Start();
        }

        public void Dispose()
        {
            answerer.Dispose();
            dialogs.Dispose();
            // Group dialogs are left alone by Dialogs, so any still open are disposed here.
            foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f.Name == "frmGroupNew").ToList()) open.Dispose();
            // form is null when a test never called Open.
            form?.Dispose();
            // The database goes last, after every timer and form using it is gone.
            co.Dispose();
        }

        private void Exec(string sql) => co.Exec(sql);
        private string Scalar(string sql) => Convert.ToString(co.Scalar(sql));
        /// <summary>
        /// A live view of Dialogs.Seen, not a copy.
        /// </summary>
        private List<string> messages => dialogs.Seen;

        /// <summary>Opens the screen as frmMain does.</summary>
        private void Open()
        {
            form = new frmUserManagment("BQ2013", @"SOFTWARE\BQE\BQ2013\", "", "LanteVo");
            form.connectionString = co.ConnectString;
            form.gc_formColor = SystemColors.Control;
            form.gs_prodVersion = "2013";
            form.Show();
            // Form.Load runs during Show. DoEvents lets the load and first layout finish before
            // the test reads the grids.
            Application.DoEvents();
        }

        private UltraGrid Grid(string name) => (UltraGrid)form.Controls.Find(name, true)[0];
        /// <summary>
        /// Compares values as strings, so a null cell matches "". Throws if no row matches.
        /// </summary>
        private UltraGridRow Row(UltraGrid grid, string column, string value) => grid.Rows.First(r => Convert.ToString(r.Cells[column].Value) == value);
        private string Status => All(form).OfType<StatusStrip>().First().Items[0].Text;
        /// <summary>
        /// Depth-first, each control before its descendants. This reaches editors nested deep
        /// inside the grids.
        /// </summary>
        private static IEnumerable<Control> All(Control parent) => parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));

        private void AddEmployees(int assigned, int count)
        {
            // AddEmployees(3, 4) gives E1–E3 BQUser -1 (assigned) and E4 0.
            for (int i = 1; i <= count; i++)
                Exec($"INSERT INTO Employee (EmployeeID, EmpLName, IsSub, BQUser) VALUES ('E{i}', 'Name{i}', 0, {(i <= assigned ? -1 : 0)})");
        }

        /// <summary>Ticks or types into a cell of the user list as the user does.</summary>
        private void SetCell(UltraGridRow row, string column, object value)
        {
            var grid = Grid("grdDetails");
            // The cell is made active first so the change arrives like a user edit. DoEvents lets
            // the handlers and any message box run.
            grid.ActiveCell = row.Cells[column];
            row.Cells[column].Value = value;
            Application.DoEvents();
        }

        [Fact]
        public void LicenceKey_CannotBeVerifiedSoIsRefused_StoredSeatsShow()
        {
            // Ten paid seats with E1–E3 assigned, so Available is 10 − 3 = 7.
            Exec("INSERT INTO BQLicense (ProductCode, LicKey, NumofUsers) VALUES ('BQ13E', 'OLD-KEY', '10')");
            AddEmployees(3, 4);
            Open();
            var bq = Row(Grid("grdSummary"), "codes", "BQ");
            Assert.Equal(new object[] { 10, 3, 7 }, new[] { bq.Cells["Users"].Value, bq.Cells["Assigned"].Value, bq.Cells["Available"].Value });

            Grid("grdSummary").ActiveCell = bq.Cells["License Key"];
            bq.Cells["License Key"].Value = "ABCD-1234-EFGH-5678";
            Application.DoEvents();

            // The new key is refused with one recorded message, and the stored key and seat count
            // stay unchanged.
            Assert.Equal(new[] { "VelroVio: Invalid License Key" }, messages);
            Assert.Equal("OLD-KEY", Scalar("SELECT LicKey FROM BQLicense WHERE ProductCode = 'BQ13E'"));
            Assert.Equal("10", Scalar("SELECT NumofUsers FROM BQLicense WHERE ProductCode = 'BQ13E'"));
        }

        [Fact]
        public void Seat_TickWithinPaidSeatsIsStored_TickBeyondIsRefused()
        {
            // BQ has 2 seats and PM has 1. E1 already holds one BQ seat, so ticking E2 fills both
            // and Available becomes 0. Ticking E3 is refused and the cell reverts to false. E3's
            // PM tick then fits within PM's single seat.
            Exec("INSERT INTO BQLicense (ProductCode, LicKey, NumofUsers) VALUES ('BQ13E', 'KEY', '2')");
            Exec("INSERT INTO BQLicense (ProductCode, LicKey, NumofUsers) VALUES ('PM13E', 'KEY', '1')");
            AddEmployees(1, 3);
            Open();
            var details = Grid("grdDetails");

            SetCell(Row(details, "ProductsEmployees", "E2"), "BQ", true);
            Assert.Equal("-1", Scalar("SELECT BQUser FROM Employee WHERE EmployeeID = 'E2'"));
            Assert.Equal("User assigned successfully ", Status);
            Assert.Equal(0, Row(Grid("grdSummary"), "codes", "BQ").Cells["Available"].Value);

            SetCell(Row(details, "ProductsEmployees", "E3"), "BQ", true);
            Assert.StartsWith("Information: Number of authorized users: 2\n", Assert.Single(messages));
            Assert.Equal("0", Scalar("SELECT BQUser FROM Employee WHERE EmployeeID = 'E3'"));
            Assert.Equal(false, Row(details, "ProductsEmployees", "E3").Cells["BQ"].Value);

            SetCell(Row(details, "ProductsEmployees", "E3"), "PM", true);
            Assert.Equal("PM13E", Scalar("SELECT ProductID FROM WebUsers WHERE EmployeeID = 'E3'"));
        }

        /// <summary>The program's own login check (LanteVo mdlSecurity.gf_CheckLogin) on the test's company file.</summary>
        private string ProgramLogin(string user, string password)
        {
            // The assembly is found by simple name, so it must be resolvable from the test's load
            // path.
            Assembly program = Assembly.Load("LanteVo");
            Type database = program.GetType("LanteVo.mdlGDatabase", true);
            // Points the program's static connect string at this test's database.
            database.GetField("gs_ConnectString").SetValue(null, co.ConnectString);
            try
            {
                // Looked up as public or non-public static. The tests read "" as a refused login
                // and the user ID as an accepted one.
                return (string)program.GetType("LanteVo.mdlSecurity", true).GetMethod("gf_CheckLogin", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Static).Invoke(null, new object[] { user, password });
            }
            finally
            {
                ((IDisposable)database.GetField("cnGlobal").GetValue(null))?.Dispose();
                // The static connection is disposed and cleared so the next call opens a fresh
                // one.
                database.GetField("cnGlobal").SetValue(null, null);
            }
        }

        [Fact]
        public void Password_IsAcceptedByTheProgramsLogin_MismatchIsRefused()
        {
            // The SecurityTable row is seeded so the final assertion can show that its "|1|0"
            // settings survive the password change.
            Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('GENERAL_MPCS', '-1')");
            Exec("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 0, '|1|0')");
            AddEmployees(1, 1);
            Open();
            var details = Grid("grdDetails");
            var view = All(details).OfType<DataGridView>().First();

            // Each entry is the cell text plus the confirmation the answerer types. "abc"/"abc" is
            // stored. "xyz"/"xyZ" is refused, so "abc" still logs in and "xyz" does not.
            foreach (string[] entry in new[] { new[] { "abc", "abc" }, new[] { "xyz", "xyZ" } })
            {
                typed = new[] { entry[1] };
                details.ActiveCell = Row(details, "ProductsEmployees", "E1").Cells["Password"];
                details.PerformAction(UltraGridAction.EnterEditMode);
                // The password goes into the EditingControl of the DataGridView found among the
                // grid's descendants while the cell is in edit mode.
                view.EditingControl.Text = entry[0];
                // Leaving edit mode commits the cell; DoEvents lets the confirmation prompt appear
                // and be answered.
                details.PerformAction(UltraGridAction.ExitEditMode);
                Application.DoEvents();
                Assert.Equal("E1", ProgramLogin("E1", "abc"));
            }
            Assert.Equal(new[] { "VelroVio: Passwords do not match." }, messages);
            Assert.Equal("", ProgramLogin("E1", "xyz"));
            Assert.EndsWith("|1|0", Scalar("SELECT Settings FROM SecurityTable WHERE EmployeeID = 'E1'"));
        }

        [Fact]
        public void NewGroup_IsAdded()
        {
            Open();
            typed = new[] { "G1", "Group one" };
            // The toolbar item is found by the Key of the ToolBase in its Tag. First throws if no
            // item matches.
            var item = All(form).OfType<ToolStrip>().SelectMany(s => s.Items.Cast<ToolStripItem>())
                .First(i => (i.Tag as Infragistics.Win.UltraWinToolbars.ToolBase)?.Key == "kNewGroup");
            item.PerformClick();
            Application.DoEvents();
            // The dialog's two boxes received "G1" and "Group one", which appear here as EGID and
            // EGName.
            Assert.Equal("Group one", Scalar("SELECT EGName FROM EmployeeGroup WHERE EGID = 'G1' AND IsVendorGroup = 0"));
        }
    }
}
