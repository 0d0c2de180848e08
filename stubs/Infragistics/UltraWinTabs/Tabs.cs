// Stand-in for the settings of Infragistics.Win.UltraWinTabs that the tab controls take: kept as plain values.
namespace Infragistics.Win.UltraWinTabs
{
    public enum TabOrientation { Default, TopLeft }
    public enum TabLayoutStyle { SingleRowAutoSize, SingleRowFixed }
}
