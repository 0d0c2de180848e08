// Stand-in for UltraListView of Infragistics.Win.UltraWinListView: an empty list drawn by a Windows Forms ListView.
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    public class UltraListView : UltraControlBase
    {
        public UltraListView() { Controls.Add(new ListView { Dock = DockStyle.Fill, View = View.List }); }
    }
}
