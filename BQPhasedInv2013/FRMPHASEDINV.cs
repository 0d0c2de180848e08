/*
 * Caps two tax amounts at their configured ceilings and lowers the bill amount by whatever was
 * cut, returning all three as strings through ref parameters.
 */
namespace BQPhasedInv2013
{
    using Infragistics.Win;
    using Infragistics.Win.UltraWinGrid;
    using System;
    using System.Windows.Forms;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.FileIO;

    public partial class FrmPhasedInv : System.Windows.Forms.Form
    {
        //tax ceiling
        private void fp_ApplyTaxCeiling(ref string strMST, ref string strMET, ref string strBillAmt)
        {
            // A ceiling of zero or less disables the cap; otherwise only a value above the ceiling
            // is cut.
            if (decimal.Compare(decMSTCeil, 0m) > 0 && decimal.Compare(System.Convert.ToDecimal(strMST), decMSTCeil) > 0)
            {
                // Example: bill 1000, tax 150, ceiling 100 gives bill 950; this runs before the
                // tax is overwritten because it needs the old amount.
                strBillAmt = decimal.Add(decimal.Subtract(System.Convert.ToDecimal(strBillAmt), System.Convert.ToDecimal(strMST)), decMSTCeil).ToString();
                strMST = decMSTCeil.ToString();
            }
            // Applies the same rule to the second tax, starting from the bill already reduced
            // above.
            if (decimal.Compare(decMETCeil, 0m) > 0 && decimal.Compare(System.Convert.ToDecimal(strMET), decMETCeil) > 0)
            {
                strBillAmt = decimal.Add(decimal.Subtract(System.Convert.ToDecimal(strBillAmt), System.Convert.ToDecimal(strMET)), decMETCeil).ToString();
                strMET = decMETCeil.ToString();
            }
        }
    }
}
