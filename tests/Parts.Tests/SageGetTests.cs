/*
 * Checks two lists brought in from Sage 50 into a test company through the integration module.
 * Items entered in Sage come in as activities, while the items that sending invoices left in Sage
 * stay out; an account brought in keeps its type. The module's static Connection is set around the
 * calls and cleared before the database is checked.
 */
using System;
using System.Linq;
using BQPTIntegration2013;
using PeachtreeAccounting;
using Xunit;

namespace Parts.Tests
{
    [Collection("Windows")]
    public class SageGetTests
    {
        [Fact]
        public void GetItemsAfterSendingInvoices_BringsInTheSageItems_NotTheInvoicesOwnItems()
        {
            using (var co = new TestCompany())
            {
                // The seeded invoices use the items ACT01 and EXP01, which are not in the
                // company's Activity or Expense lists.
                SageSendTests.Seed(co);
                co.Setting("PEACHT__ACT_GLINCOME", "40000");
                BQPTIntegrationModule.Connection = co.Conn;
                using (new Dialogs())
                {
                    Assert.False(BQPTIntegrationModule.SendDataToPT("Invoice"));
                    // DESIGN is entered in Sage after the invoices were sent, as a service item on
                    // account 40000.
                    BQPTMain.ff_ImportList(clsSageList.OpenCompany(co.Conn), PeachwIEObj.peachwIEObjItems, new[] { "DESIGN", "Design work", "40000", "Service" });
                    Assert.False(BQPTIntegrationModule.GetDataFromPT("Activity"));
                    Assert.False(BQPTIntegrationModule.GetDataFromPT("ExpenseItems"));
                }
                BQPTIntegrationModule.Connection = null;
                // No expense item comes back, though EXP01 reached Sage with invoice 1001.
                Assert.Equal(0, Convert.ToInt32(co.Scalar("SELECT COUNT(*) FROM Expense")));
                Assert.Equal("DESIGN", co.Scalar("SELECT group_concat(ActivityID) FROM Activity"));
                // It comes in as the program's lists take activities: active and billable, and open screens hear of it.
                Assert.Equal(1, Convert.ToInt32(co.Scalar("SELECT COUNT(*) FROM Activity WHERE IsInActive = 0 AND ActivityBillable = -1")));
                // The setting row is expected to exist after the get, as the marker for other
                // screens.
                Assert.NotNull(co.Scalar("SELECT ParamValue FROM BQSTABLE WHERE ParamName = 'GENERAL_G_DTACTIVITY'"));
            }
        }

        /// <summary>An account got from Sage 50 keeps its type, which the chart of accounts lists it under.</summary>
        [Fact]
        public void GetAccounts_BringsInTheirType()
        {
            using (var co = new TestCompany())
            {
                BQPTIntegrationModule.Connection = co.Conn;
                using (new Dialogs())
                {
                    // Account 10500 entered in Sage with type "2".
                    BQPTMain.ff_ImportList(clsSageList.OpenCompany(co.Conn), PeachwIEObj.peachwIEObjAccounts, new[] { "10500", "Petty Cash", "2" });
                    Assert.False(BQPTIntegrationModule.GetDataFromPT("COA"));
                }
                BQPTIntegrationModule.Connection = null;
                // The type is compared as text, whatever column type the database returns.
                Assert.Equal("2", co.Scalar("SELECT AccountTypeID FROM AccountList WHERE AccountID = '10500' AND IsInActive = 0") + "");
            }
        }
    }
}
