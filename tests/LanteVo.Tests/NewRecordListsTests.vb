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

    ''' <summary>The clients the Clients screen's Merge offers to merge into.</summary>
    Private Shared Function MergeInto(ByVal pf As frmClient) As String()
        Dim la_Into As String() = Nothing
        WhenShown(Of frmClientMerge)(Sub(lm)
                                         la_Into = Listed(lm.cmbMergeClient.DataSource, "ID")
                                         lm.Close()
                                     End Sub)
        Assert.True(ClickTool(pf, "kMerge"))
        Return la_Into
    End Function

    <Fact>
    Public Sub EmployeeAddedOnTheEmployeesScreen_IsOfferedByTheOpenTimeCard()
        Menu("mnuSheetView")
        AddOnScreen("mnuViewEmployee", frmEmp.DefInstance, frmEmp.DefInstance.gridEmp, "E9", "EmpFName")
        ' Back to the time card, its filter and its grid offer the new employee.
        Menu("mnuSheetView")
        WaitFor(Function() Listed(frmTimeCard.DefInstance.cmbEmp.DataSource, "EmployeeID").Contains("E9"))
        Assert.Contains("E9", Listed(frmTimeCard.DefInstance.cmbEmp.DataSource, "EmployeeID"))
        Assert.Equal({"E9"}, CType(frmTimeCard.DefInstance.gridTE.DisplayLayout.Bands(0).Columns("EmployeeID").ValueList, Infragistics.Win.ValueList).Items.Select(Function(i) i.DisplayText))
    End Sub

    <Fact>
    Public Sub ActivitySavedByAnsweringYesOnClosing_IsOfferedByTheOpenTimeCard()
        Assert.Equal({"A1"}, ActivityOfferedAfterYesOn("kClose"))
    End Sub

    <Fact>
    Public Sub ActivitySavedByAnsweringYesOnRefresh_IsOfferedByTheOpenTimeCard()
        Assert.Equal({"A1"}, ActivityOfferedAfterYesOn("kRefresh"))
    End Sub

    ''' <summary>With the time card open: a new activity code on Activity Codes, the tool psTool answered Yes; what a time card line's list then offers.</summary>
    Private Function ActivityOfferedAfterYesOn(ByVal psTool As String) As String()
        Menu("mnuSheetView")
        Menu("mnuViewActivity")
        Dim lf As frmActivity = frmActivity.DefInstance
        Using ld As New Dialogs() With {.Answer = RecordScreenTests.Reply("A1")}
            Assert.True(ClickTool(lf, "kNew"))
            lf.gridActivity.ActiveRow.Cells("ActivityDescription").Value = "Consulting"
            Assert.True(ClickTool(lf, psTool))
            Assert.True(ld.Saw("Save the changes?"))
        End Using
        ' Back on the time card, a line's list offers the code.
        Menu("mnuSheetView")
        Dim lo_List As Func(Of String()) = Function() CType(frmTimeCard.DefInstance.gridTE.DisplayLayout.Bands(0).Columns("ActivityID").ValueList, Infragistics.Win.ValueList).Items.Select(Function(i) i.DisplayText).ToArray()
        WaitFor(Function() lo_List().Contains("A1"))
        Return lo_List()
    End Function

    <Fact>
    Public Sub ClientAddedOnTheClientsScreen_IsListedToMergeInto()
        AddOnScreen("mnuViewClient", frmClient.DefInstance, frmClient.DefInstance.gridClient, "C9", "ClientCompany")
        Assert.Contains("C9", MergeInto(frmClient.DefInstance))
    End Sub

    <Fact>
    Public Sub ClientGotFromSage50_ShowsInTheOpenClientsScreen_AndIsListedToMergeInto()
        Menu("mnuViewClient")
        Dim lf As frmClient = frmClient.DefInstance
        BQPTIntegration2013.BQPTMain.ff_ImportList(BQPTIntegration2013.clsSageList.OpenCompany(cnGlobal), PeachtreeAccounting.PeachwIEObj.peachwIEObjCustomers, New String() {"C7", "Sage Client", "", ""})
        ' Run from the tests, the Sage 50 part can't find the program's connection by itself.
        BQPTIntegrationModule.Connection = cnGlobal
        Using ld As New Dialogs()
            Menu("mnuGetFromPTClients")
            Assert.Contains("1 added", ld.Seen.Single())
        End Using
        BQPTIntegrationModule.Connection = Nothing
        ' The main window's timer reads the change stamps, then has the active screen look at them.
        GetType(frmMain).GetMethod("BGWorkerMain_DoWork", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main(), New Object() {Nothing, Nothing})
        lf.frmClient_Activated(Nothing, Nothing)
        Assert.True(clsScreenData.gf_FindRow(lf.gridClient, "ClientID", "C7"))
        Assert.Contains("C7", MergeInto(lf))
    End Sub

    <Fact>
    Public Sub ProjectSavedByAnsweringYesOnNew_IsInTheProjectList()
        Menu("mnuProjectsReview")
        Dim lf As frmProject = frmProject.DefInstance
        Using ld As New Dialogs() With {.Answer = RecordScreenTests.Reply("P9")}
            Assert.True(ClickTool(lf, "kNew"))
            ld.Answer = RecordScreenTests.Reply("P8")
            Assert.True(ClickTool(lf, "kNew"))
            Assert.True(ld.Saw("Save the changes?"))
            ' P9, listed, is clicked after New: the question comes again and P9 is shown.
            Assert.True(clsScreenData.gf_FindRow(lf.gridProject, "ProjectID", "P9"))
            Assert.Equal(2, ld.Seen.Where(Function(s) s.Contains("Save the changes?")).Count())
        End Using
        Assert.Equal("P9", lf.gridProjectInfo.Rows(0).Cells("ProjectID").Value)
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Project WHERE ProjectID = 'P8'"))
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
