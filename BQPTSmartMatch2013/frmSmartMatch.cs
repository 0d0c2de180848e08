/*
 * Lets a user pair records by hand: the combo box picks one entry of clsSageList.All, and each
 * pick refills the left grid with that entry's Unlinked rows and the right grid with its
 * SageUnlinked rows. The caller owns the connection, and the company object is opened once here
 * and reused for every refill. Match passes the chosen rows' ID and GUID cells to the entry's
 * Link, then refills both grids.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BQPTIntegration2013;
using Infragistics.Win.UltraWinGrid;

namespace BQPTSmartMatch2013
{
    /// <summary>
    /// Lists, for the chosen kind of record, the company's records not linked to Sage 50 and Sage's
    /// records no company record is linked to; Match links the two chosen ones (PTLinkID).
    /// </summary>
    public class frmSmartMatch : Form
    {
        private readonly OleDbConnection fo_Conn;
        private readonly object fo_Company;
        private readonly ComboBox cmbList = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Name = "cmbList", Bounds = new Rectangle(12, 12, 200, 21) };
        private readonly UltraGrid gridOurs = new UltraGrid { Name = "gridOurs", Bounds = new Rectangle(12, 60, 330, 330) };
        private readonly UltraGrid gridSage = new UltraGrid { Name = "gridSage", Bounds = new Rectangle(354, 60, 330, 330) };
        private readonly Button cmdMatch = new Button { Name = "cmdMatch", Text = "Match", Bounds = new Rectangle(528, 400, 75, 26) };

        public frmSmartMatch(OleDbConnection pConn)
        {
            fo_Conn = pConn;
            // Opened once for the window and passed to every SageUnlinked call, so changing the
            // list does not reopen it.
            fo_Company = clsSageList.OpenCompany(pConn);
            // A fixed name is used when ApplicationName is empty, and the database is added only
            // when set; for example, an empty name and database data.mdb give "Sage 50 Smart Match
            // - data.mdb".
            Text = (clsLink.ApplicationName == "" ? "Sage 50 Smart Match" : clsLink.ApplicationName) + (clsLink.Database == "" ? "" : " - " + clsLink.Database);
            ClientSize = new Size(696, 438);
            StartPosition = FormStartPosition.CenterScreen;
            var close = new Button { Text = "Close", Bounds = new Rectangle(609, 400, 75, 26), DialogResult = DialogResult.Cancel };
            CancelButton = close;
            Controls.AddRange(new Control[] { cmbList, new Label { Text = "VelroVio records not linked:", Location = new Point(12, 42), AutoSize = true },
                new Label { Text = "Sage 50 records not linked:", Location = new Point(354, 42), AutoSize = true }, gridOurs, gridSage, cmdMatch, close });
            gridOurs.DrawFilter = gridSage.DrawFilter = new NoFocusRect();
            if (clsLink.HelpFile != "")
            {
                var help = new HelpProvider { HelpNamespace = clsLink.HelpFile };
                help.SetHelpNavigator(this, HelpNavigator.TopicId);
                help.SetHelpKeyword(this, clsLink.HelpIndex.ToString());
            }
            cmbList.Items.AddRange(clsSageList.All.Select(l => l.Caption).ToArray());
            cmbList.SelectedIndexChanged += (s, e) => fp_Fill();
            cmdMatch.Click += cmdMatch_Click;
            // Set after the handler is hooked so that this first selection fills the grids. It
            // needs clsSageList.All to have at least one entry.
            cmbList.SelectedIndex = 0;
        }

        private clsSageList fo_List => clsSageList.All[cmbList.SelectedIndex];

        private void fp_Fill()
        {
            gridOurs.DataSource = fo_List.Unlinked(fo_Conn);
            DataTable sage = fo_List.SageUnlinked(fo_Conn, fo_Company);
            // Both columns must exist in the returned table, because Remove throws otherwise.
            sage.Columns.Remove("Third");
            sage.Columns.Remove("Class");
            gridSage.DataSource = sage;
            // GUID is hidden rather than removed because Match reads the Sage record's key from
            // this cell.
            gridSage.DisplayLayout.Bands[0].Columns["GUID"].Hidden = true;
        }

        private void cmdMatch_Click(object sender, EventArgs e)
        {
            if (gridOurs.ActiveRow == null || gridSage.ActiveRow == null)
            {
                MessageBox.Show("Choose a record on each side first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // Null cell values become empty strings through the concatenation.
            fo_List.Link(fo_Conn, gridOurs.ActiveRow.Cells["ID"].Value + "", gridSage.ActiveRow.Cells["GUID"].Value + "");
            fp_Fill();
        }
    }
}
