// Stand-in for Infragistics.Win.UltraWinMaskedEdit: how masked text is handed out.
namespace Infragistics.Win.UltraWinMaskedEdit
{
    public enum MaskMode { Raw }
}
