' Drives the allocation screen and the timer panel through their own grids, toolbar tools and
' handlers, using helpers from AllocateTests and DialogJobsTests to seed data, open forms and
' click tools. Each test holds a Dialogs instance in a Using block, so message boxes raised during
' the test are answered or recorded. Allocation tests edit grid rows and then check the saved rows
' with Scalar queries. Timer-panel tests open a panel with one or two timers, edit its grid, and
' check that the matching frmTimer forms, the TimeEntry table or the grid follow, then close the
' panel through ClosePanel with the same Dialogs.
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Adding and typing allocation lines, the chart after a delete, and the timer panel's grid as its
''' timers follow it, through the screens' own handlers (helpers of AllocateTests and DialogJobsTests).
''' </summary>
Public Class AllocationAndTimerPanelTests

    <Fact>
    Public Sub Allocate_NewBesideASavedLineAddsASecondLine()
        Using d As New Dialogs(), f As frmAllocate = AllocateTests.Open()
            ' A line for E1 is saved before P1 is picked, so the grid loads with it; its LineID is
            ' kept for the check at the end.
            Dim a As Guid = AllocateTests.AddLine("E1", #12/7/2026#, #12/10/2026#)
            AllocateTests.Pick(f, "P1")
            AllocateTests.Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            ' An empty LineID marks the active row as the new, unsaved row rather than the saved
            ' one.
            Assert.Equal("", grid.ActiveRow.Cells("LineID").Text)
            AllocateTests.PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E2")
            AllocateTests.PickCell(f, f.cmbItemIDForGrid, "ID", "A1")
            grid.ActiveRow.Cells("Units").Value = 8
            grid.ActiveRow.Cells("StartDate").Value = #12/14/2026#
            ' Update commits the row, and only then does the count below reach two.
            grid.ActiveRow.Update()
            Assert.Equal(2, CInt(AllocateTests.Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE ProjectID = 'P1'")))
            ' The saved line must still belong to E1, so the new E2 line was added beside it
            ' rather than written over it.
            Assert.Equal("E1", CStr(AllocateTests.Scalar("SELECT EmployeeID FROM EmployeeProjectData WHERE LineID = ?", a)))
        End Using
    End Sub

    <Fact>
    Public Sub Allocate_AnEmployeeTypedIntoItsCellIsKept()
        Using d As New Dialogs(), f As frmAllocate = AllocateTests.Open()
            AllocateTests.Pick(f, "P1")
            AllocateTests.Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            ' The text is typed into the text box inside the hosted editing control, as a user
            ' would type into the cell, instead of being set on the cell's Value.
            grid.Controls.OfType(Of DataGridView)().Single().EditingControl.Controls.OfType(Of TextBox)().Single().Text = "E1"
            ' Leaving edit mode is what commits the typed text to the cell's value.
            grid.PerformAction(UltraGridAction.ExitEditMode)
            Assert.Equal("E1", grid.ActiveRow.Cells("EmployeeID").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Allocate_TheChartKeepsItsDatesAfterADelete()
        ' Yes is the answer to the delete confirmation.
        Using d As New Dialogs() With {.Answer = AddressOf AllocateTests.Yes}, f As frmAllocate = AllocateTests.Open()
            Dim a As Guid = AllocateTests.AddLine("E1", Today.AddDays(1), Today.AddDays(2))
            AllocateTests.AddLine("E2", Today.AddDays(1), Today.AddDays(2))
            AllocateTests.Pick(f, "P1")
            ' The chart is switched on only when it is hidden, so the delete runs with the chart
            ' shown.
            If Not f.pnlGANTT.Visible Then AllocateTests.Tool(f, "kGANTTView")
            f.gridEmployeeProjectData.ActiveRow = AllocateTests.Row(f, a)
            AllocateTests.Tool(f, "kDelete")
            ' Only the confirmation may appear, so any other recorded message fails the test.
            Assert.Empty(d.Seen.Where(Function(s) Not s.Contains("Are you sure")))
            ' Drawing the chart to a bitmap forces a paint after the delete, so any error while
            ' drawing surfaces here.
            Using lBmp As New Bitmap(f.gvGANTT.Width, f.gvGANTT.Height)
                f.gvGANTT.DrawToBitmap(lBmp, New Rectangle(Point.Empty, lBmp.Size))
            End Using
        End Using
    End Sub

    ''' <summary>The panel with one timer on P1/ACT1 for E1, and a second project, activity and employee.</summary>
    Private Shared Function OpenPanel(ByVal piTimers As Integer) As frmTimerControl
        ' The company and time records are seeded first, and ACT2 is added so a row can be moved
        ' to a second activity.
        TestCompany.Open()
        DialogJobsTests.AddTimeRecords()
        gf_ExecuteQuery("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable, IsInActive) VALUES ('ACT2', 'Review', -1, 0)", cnGlobal)
        Return DialogJobsTests.OpenPanel(piTimers)
    End Function

    <Fact>
    Public Sub TimerPanel_EachEditReachesItsTimer()
        Using d As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(1)
            ' Single fails unless exactly one timer form is open.
            Dim lTimer As frmTimer = mdlMain.Forms.OfType(Of frmTimer)().Single()
            lPanel.gridTimer.Rows(0).Activate()
            ' Each cell edit goes through the panel's grid handlers, which hand the value on to
            ' the timer's combo boxes checked below.
            lPanel.gridTimer.Rows(0).Cells("ActivityID").Value = "ACT2"
            lPanel.gridTimer.Rows(0).Cells("EmployeeID").Value = "E2"
            Assert.Equal("ACT2", lTimer.cmbAC.Text)
            Assert.Equal("E2", lTimer.cmbEmp.Text)
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_ADescriptionTypedInTheGridIsLoggedWithItsTime()
        Using d As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(1)
            lPanel.gridTimer.Rows(0).Activate()
            lPanel.gridTimer.Rows(0).Cells("Description").Value = "Typed in the panel"
            ' kLog logs the active row's timer, and the description typed into the grid must be
            ' stored with that entry.
            DialogJobsTests.Click(lPanel.TB, "kLog")
            Assert.Equal("1", MainWindow.Scalar("SELECT COUNT(*) FROM TimeEntry WHERE TEDescription = ?", "Typed in the panel"))
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_ATimerClosedWhileItsCellIsEditedLeavesTheGrid()
        Using d As New Dialogs() With {.Answer = AddressOf DialogJobsTests.Yes}
            Dim lPanel As frmTimerControl = OpenPanel(2)
            DialogJobsTests.Click(lPanel.TB, "kLogAll")
            Dim lGrid As UltraGrid = lPanel.gridTimer
            lGrid.ActiveCell = lGrid.Rows(0).Cells("EmployeeID")
            ' Edit mode must really be entered, so the timer is closed while its cell is being
            ' edited.
            Assert.True(lGrid.PerformAction(UltraGridAction.EnterEditMode))
            ' The timer behind the first row is the one whose fs_handle matches that row's
            ' frmHandle cell.
            Dim lTimer As frmTimer = mdlMain.Forms.OfType(Of frmTimer)().First(Function(t) t.fs_handle = CStr(lGrid.Rows(0).Cells("frmHandle").Value))
            ' With HideWhenClosing off, Close shuts the form instead of hiding it, so the panel
            ' must drop its row.
            lTimer.HideWhenClosing = False
            lTimer.Close()
            Assert.Equal(1, lGrid.Rows.Count)
            Assert.Null(lGrid.ActiveRow)
            ' Painting the grid after its edited row is removed surfaces any drawing error.
            Using lBmp As New Bitmap(lGrid.Width, lGrid.Height)
                lGrid.DrawToBitmap(lBmp, New Rectangle(Point.Empty, lBmp.Size))
            End Using
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_CloseSelectedClosesTheSelectedTimer()
        ' Every dialog is answered No.
        Using d As New Dialogs() With {.Answer = Sub(f As Form) f.DialogResult = DialogResult.No}
            Dim lPanel As frmTimerControl = OpenPanel(2)
            Dim lGrid As UltraGrid = lPanel.gridTimer
            Dim ls_Kept As String = CStr(lGrid.Rows(0).Cells("frmHandle").Value)
            ' The first row is active but only the second is selected, which separates closing the
            ' selection from closing the active row.
            lGrid.Rows(0).Activate()
            lGrid.Selected.Rows.Clear()
            lGrid.Rows(1).Selected = True
            DialogJobsTests.Click(lPanel.TB, "kCloseSelected")
            ' Only the timer of the first row may still be open.
            Assert.Equal({ls_Kept}, mdlMain.Forms.OfType(Of frmTimer)().Select(Function(t) t.fs_handle).ToArray())
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_ARowWithNoTimeLeavesTheTotal()
        Using d As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(2)
            Dim lGrid As UltraGrid = lPanel.gridTimer
            Dim ls_Time As String = CStr(lGrid.Rows(0).Cells("TimeSpent").Value)
            ' With the second row blanked, the TimeSpent total must equal the first row's time
            ' alone.
            lGrid.Rows(1).Cells("TimeSpent").Value = ""
            Assert.Equal(ls_Time, lGrid.Rows.SummaryValues("TimeSpent").Value)
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_AnArrowKeyInAProjectCellLeavesItsListShut()
        Using d As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(1)
            Dim lGrid As UltraGrid = lPanel.gridTimer
            lGrid.ActiveCell = lGrid.Rows(0).Cells("ProjectID")
            ' The private KeyUp handler is invoked through reflection with a Right arrow key while
            ' the project cell is active.
            lPanel.GetType().GetMethod("gridTimer_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lPanel, {lGrid, New KeyEventArgs(Keys.Right)})
            Assert.False(lGrid.ActiveCell.DroppedDown)
            DialogJobsTests.ClosePanel(lPanel, d)
        End Using
    End Sub

End Class
