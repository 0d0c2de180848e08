// Stand-in for Infragistics.Win.UltraWinGrid.UltraGrid: the grid control itself, showing its rows in
// the DataGridView it hosts with the band's summaries in a strip beneath.
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGrid : UltraGridBase
    {
        public UltraGrid()
        {
            Controls.Add(View);
            AddFooter();
            Size = new Size(200, 150);
        }

        /// <summary>A dialog listing the first band's columns; a column shows when its box is checked.</summary>
        public void ShowColumnChooser()
        {
            if (DisplayLayout.Bands.Count == 0) return;
            var columns = DisplayLayout.Bands[0].Columns.Where(c => c.ExcludeFromColumnChooser != ExcludeFromColumnChooser.True).ToList();
            using (var form = new Form { Text = "Choose Columns", FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(240, 300), MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false })
            {
                var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true, IntegralHeight = false };
                foreach (var column in columns)
                    list.Items.Add(column.ColumnChooserCaption ?? column.Header.Caption, !column.Hidden);
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                form.Controls.Add(list);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                if (form.ShowDialog(FindForm()) != DialogResult.OK) return;
                for (int i = 0; i < columns.Count; i++)
                    if (columns[i].Hidden == list.GetItemChecked(i)) columns[i].Hidden = !list.GetItemChecked(i);
            }
        }

        protected override void OnGotFocus(System.EventArgs e)
        {
            base.OnGotFocus(e);
            if (!View.Focused) View.Focus();
        }
    }
}
