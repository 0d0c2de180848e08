using System.Data.OleDb;

namespace BQPTIntegration2013.BQExpenses
{
    /// <summary>The expense side of the transfer: in Sage, expense codes are items too.</summary>
    public class clsBQExpenses : BQPTMain
    {
        /// <summary>Adds the expense item to Sage, with its GL sales account, unless Sage has it already.</summary>
        public void sendDefaultExpense(string pItemID, ref object pApplication, ref OleDbConnection pConn, string pGLAccount, string pDescription)
        {
            sendDefaultActivity(pItemID, ref pApplication, pGLAccount, pDescription, "Charge");
        }
    }
}
