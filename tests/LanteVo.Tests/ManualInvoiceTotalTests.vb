' Opens a test company, shows the Manual Invoice form, adds a grid row with a description and an
' amount of 150, commits it, and checks that both the total and the balance due labels read
' "150.00"; the form is disposed in Finally and the global connection is closed once the Dialogs
' scope has ended.
Imports Infragistics.Win.UltraWinGrid

''' <summary>Manual Invoice: the total and the balance due follow the lines typed in, before Save.</summary>
Public Class ManualInvoiceTotalTests

    <Fact>
    Public Sub LineTypedIn_CountsInTheTotalOnceTheLineIsTaken()
        TestCompany.Open()
        Using New Dialogs()
            Dim lf As frmManInv = frmManInv.DefInstance
            lf.Show()
            Try
                Dim lGrid As UltraGrid = lf.gridManInv
                Dim lRow As UltraGridRow = lGrid.DisplayLayout.Bands(0).AddNew()
                lRow.Cells("ManInvDetailDesc").Value = "Design"
                lRow.Cells("ManInvDetailAmt").Value = 150D
                ' The labels are only read after this commit, which is the step the test name
                ' calls taking the line.
                lGrid.PerformAction(UltraGridAction.CommitRowIfChanged)
                Assert.Equal("150.00", lf.lblTotal.Text)
                Assert.Equal("150.00", lf.lblBalDue.Text)
            Finally
                lf.Dispose()
            End Try
        End Using
        cnGlobal.Close()
    End Sub

End Class
