Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Records added on the record screens with no more than an ID and a name typed, on a new company:
''' the lists of the program that select on a status or flag offer them at once.
''' </summary>
Public Class NewRecordListsTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        gp_GetReportDir()
    End Sub

    ''' <summary>Adds a record on the screen the menu opens: New, the ID in the box it asks for, a name in the grid, Save.</summary>
    Private Shared Sub AddOnScreen(ByVal ps_Menu As String, ByVal pf As Form, ByVal pGrid As UltraGrid, ByVal ps_ID As String, ByVal ps_NameColumn As String)
        Menu(ps_Menu)
        Using ld As New Dialogs() With {.Answer = RecordScreenTests.Reply(ps_ID)}
            Assert.True(ClickTool(pf, "kNew"))
            pGrid.ActiveRow.Cells(ps_NameColumn).Value = "Named " & ps_ID
            Assert.True(ClickTool(pf, "kSave"))
            Assert.Single(ld.Seen)
        End Using
    End Sub

    Private Shared Function Listed(ByVal po_List As Object, ByVal ps_Column As String) As String()
        Dim ldv As DataView = If(TypeOf po_List Is DataView, CType(po_List, DataView), CType(po_List, DataTable).DefaultView)
        Return ldv.Cast(Of DataRowView)().Select(Function(r) CStr(r(ps_Column) & "")).ToArray()
    End Function

    <Fact>
    Public Sub EmployeeAddedOnTheEmployeesScreen_IsOfferedByTheTimeCard()
        AddOnScreen("mnuViewEmployee", frmEmp.DefInstance, frmEmp.DefInstance.gridEmp, "E9", "EmpFName")
        Menu("mnuSheetView")
        Assert.Contains("E9", Listed(frmTimeCard.DefInstance.cmbEmp.DataSource, "EmployeeID"))
    End Sub

    <Fact>
    Public Sub ClientAddedOnTheClientsScreen_IsListedToMergeInto()
        AddOnScreen("mnuViewClient", frmClient.DefInstance, frmClient.DefInstance.gridClient, "C9", "ClientCompany")
        Dim la_Into As String() = Nothing
        WhenShown(Of frmClientMerge)(Sub(lf)
                                         la_Into = Listed(lf.cmbMergeClient.DataSource, "ID")
                                         lf.Close()
                                     End Sub)
        Assert.True(ClickTool(frmClient.DefInstance, "kMerge"))
        Assert.Contains("C9", la_Into)
    End Sub

    <Fact>
    Public Sub ActivityAddedOnTheActivityScreen_IsInTheReportsActivityLookup()
        AddOnScreen("mnuViewActivity", frmActivity.DefInstance, frmActivity.DefInstance.gridActivity, "A9", "ActivityDescription")
        Menu("company5")
        Assert.Equal({"A9"}, Listed(frmRptFilter.DefInstance.cmbFilter1.DataSource, "ActivityID"))
        ' The time screens take it as billable.
        Assert.Equal("-1", Scalar("SELECT ActivityBillable FROM Activity WHERE ActivityID = 'A9'"))
    End Sub

    <Fact>
    Public Sub CustomLabels_SecondNewLabel_KeepsTheScreenNameStillBeingTyped()
        Menu("mnuCustomLabel")
        Dim lf As frmSettings = frmSettings.DefInstance
        Dim lGrid As UltraGrid = lf.gridLabels
        Using ld As New Dialogs()
            Assert.True(ClickTool(lf, "kNewLabel"))
            lGrid.ActiveCell = lGrid.ActiveRow.Cells("ScreenName")
            Assert.True(lGrid.PerformAction(UltraGridAction.EnterEditMode))
            lGrid.Controls.OfType(Of DataGridView)().Single().EditingControl.Text = "Client"
            Assert.True(ClickTool(lf, "kNewLabel"))
            lGrid.ActiveRow.Cells("ScreenName").Value = "Project"
            Assert.True(ClickTool(lf, "kSave"))
            Assert.Empty(ld.Seen)
        End Using
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM CustomLabel WHERE ScreenName IN ('Client', 'Project')"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
    End Sub

End Class
