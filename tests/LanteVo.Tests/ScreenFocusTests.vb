''' <summary>The keyboard after a tool of a screen's toolbar: what the screen's code focuses takes the keys typed next.</summary>
Public Class ScreenFocusTests
    Implements IDisposable

    <Fact>
    Public Sub AllocateNew_TheNewLinesCellIsEditedWithTheFocus()
        Using d As New Dialogs()
            AllocateTests.Open().Close()
            Menu("kAllocateUnits")
            Dim f As frmAllocate = Application.OpenForms.OfType(Of frmAllocate)().Single()
            ' Focus can land after the call that asked for it returns, so WaitFor runs first. The
            ' Assert fails if the wait ran out.
            WaitFor(Function() f.ContainsFocus)
            Assert.True(f.ContainsFocus)
            AllocateTests.Pick(f, "P1")
            Assert.True(ClickTool(f, "kAddNew"))
            ' The editing grid is the single DataGridView inside gridEmployeeProjectData; Single
            ' throws if there is none or more than one.
            Dim grid As DataGridView = f.gridEmployeeProjectData.Controls.OfType(Of DataGridView)().Single()
            Assert.True(grid.IsCurrentCellInEditMode)
            WaitFor(Function() grid.ContainsFocus)
            Assert.True(grid.ContainsFocus)
        End Using
    End Sub

    <Fact>
    Public Sub CustomLabelsNewLabel_TheLabelsGridHasTheFocus()
        TestCompany.Open()
        Menu("mnuCustomLabel")
        Assert.True(ClickTool(frmSettings.DefInstance, "kNewLabel"))
        WaitFor(Function() frmSettings.DefInstance.gridLabels.ContainsFocus)
        Assert.True(frmSettings.DefInstance.gridLabels.ContainsFocus)
    End Sub

    <Fact>
    Public Sub ClosingTheScreenInFront_LeavesTheKeyboardInTheScreenBehind()
        Using d As New Dialogs()
            TestCompany.Open()
            ' The company screen opens first and the client screen opens on top of it. Closing the
            ' client with its kClose tool should hand the keys back to the company screen.
            Menu("mnuSettingsCompany")
            Menu("mnuViewClient")
            Assert.True(ClickTool(frmClient.DefInstance, "kClose"))
            WaitFor(Function() frmCompany.DefInstance.ContainsFocus)
            Assert.True(frmCompany.DefInstance.ContainsFocus)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Windows are closed inside a Dialogs scope, so any dialog a closing screen raises is
        ' caught there.
        Using d As New Dialogs()
            CloseWindows()
        End Using
    End Sub

End Class
