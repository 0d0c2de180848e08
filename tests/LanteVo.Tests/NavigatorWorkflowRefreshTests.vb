' Seeds one active employee, one active project and one time entry that has not been submitted,
' and checks that the role navigator's tree starts out empty. It then submits the entry from the
' Time Card, raises a click on the refresh label, and expects the employee under the "TE" node.
' Finally it checks that the label's picture has at least one pixel that is not fully transparent.
Imports System.Reflection
Imports Infragistics.Win.UltraWinTree

''' <summary>The navigator's workflow tree after time is submitted on the Time Card: its Refresh picture shows it.</summary>
Public Class NavigatorWorkflowRefreshTests

    <Fact>
    Public Sub TimeSubmittedOnTheTimeCard_ShowsInTheTreeOnRefresh()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status) VALUES ('E1', 'Ann', 'Lee', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P1', 'Alpha Building', 'Active')")
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, TEDate, TEHours, ApprovalStatus) VALUES (?, 'E1', 'P1', 'Alpha Building', ?, 2, 0)", Guid.NewGuid(), Date.Today)
        Using d As New Dialogs(), lf_Nav As New frmNavRole()
            lf_Nav.fp_FillTreeNode()
            ' With nothing submitted, not even the Submitted Time root node exists.
            Assert.Equal(0, lf_Nav.TN1.Nodes.Count)
            Menu("mnuSheetView")
            With frmTimeCard.DefInstance
                .gridTE.Rows(0).Selected = True
                .cmdSubmit_Click()
                .Close()
            End With
            ' Control.OnClick is protected, so it is invoked through reflection to raise Click the
            ' way a user's click does.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lf_Nav.lblTERefresh, {EventArgs.Empty})
            Assert.Equal("Ann Lee", lf_Nav.TN1.Nodes("TE").Nodes(0).Text)
            ' The picture the user clicks is to be seen.
            Dim lo_Image As New Bitmap(lf_Nav.lblTERefresh.Image)
            ' Walks the top-left 16×16 block: i Mod 16 is the column and i \ 16 the row, so i = 17
            ' reads pixel (1, 1); any alpha above 0 passes.
            Assert.Contains(Enumerable.Range(0, 256).Select(Function(i) lo_Image.GetPixel(i Mod 16, i \ 16).A), Function(a) a > 0)
        End Using
        CloseWindows()
    End Sub

End Class
