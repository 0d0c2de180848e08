// Stand-in for Infragistics.Win.UltraWinGrid.UltraGrid: the grid control itself, showing its rows in
// the DataGridView it hosts with the band's summaries in a strip beneath.
using System.Drawing;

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

        protected override void OnGotFocus(System.EventArgs e)
        {
            base.OnGotFocus(e);
            if (!View.Focused) View.Focus();
        }
    }
}
