using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace Parts.Tests
{
    public partial class UserManagmentTests
    {
        /// <summary>
        /// A user who has no rights row yet gets one when listed, so the password typed for him
        /// is stored and the program's login then asks for it.
        /// </summary>
        [Fact]
        public void Password_OfAUserWithoutARightsRow_HoldsAtTheProgramsLogin()
        {
            AddEmployees(1, 1);
            Open();
            var details = Grid("grdDetails");
            typed = new[] { "abc" };
            details.ActiveCell = Row(details, "ProductsEmployees", "E1").Cells["Password"];
            details.PerformAction(UltraGridAction.EnterEditMode);
            All(details).OfType<DataGridView>().First().EditingControl.Text = "abc";
            details.PerformAction(UltraGridAction.ExitEditMode);
            Application.DoEvents();

            Assert.Equal("Password changed successfully ", Status);
            Assert.Equal("", ProgramLogin("E1", ""));
            Assert.Equal("E1", ProgramLogin("E1", "ABC"));
        }
    }
}
