using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Data.SqlClient;

using BQInstrument2013;
using ptAccounting;

namespace BQPTIntegration2013.BQInvoice
{
    public partial class clsBQInvoice : BQPTMain
    {
        DataSet dsInvoice;
        // --- DataSet for Projects 
        DataSet dsProject;
        //----- DataSet that contains the Contract Charts of account based on the price lists mapping ----
        DataSet dsArrAcount;

        // --- common variables ---
        DataTable dtPTPhases;

        /// <summary>
        /// Holds the cost-code rule setting as text rather than a flag.
        /// </summary>
        string sUseCostCodeRule;
        string ActivityCode;
        string ExpID;
        string ExpCode;
        string Expsub;

        // --- Items Variables ---
        DataSet dsItem;

        //headings in the Invoice
        DataSet dsClient;
        DataSet fdsPTProjects;
        DataTable fdsBQClients;
        // The conditions of the unsent query: every transaction row that they and the invoice
        // number select is linked to the invoice sent for it.
        string fsSendWhere;

        /// <summary>
        /// Only dsProject and dsArrAcount are created here; the other DataSets and tables stay null
        /// until assigned elsewhere, so code reading them must run after they are filled.
        /// </summary>
        public clsBQInvoice()
        {
            dsProject = new DataSet();
            dsArrAcount = new DataSet();
        }
    }
}
