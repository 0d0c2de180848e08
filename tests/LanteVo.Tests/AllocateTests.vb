' Drives the resource allocation form through its own event handlers against a freshly opened
' company, then checks both the grid and the stored EmployeeProjectData rows. Open seeds two
' employees, one activity and two projects and shows the form in project view. AddLine writes
' allocation lines straight to the table before Pick loads a project, so the grid reads them from
' storage. Tool, PickCell and Raise reach the form's handlers by reflection, standing in for
' toolbar clicks and drop-down choices. Each test wraps a Dialogs instance, whose Seen list, Saw
' check and Answer callback the tests use to inspect and reply to the boxes the form shows; tests
' that change shared globals restore them in Finally.
Imports System.Data.OleDb
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' Resource allocation (frmAllocate) as Projects > Allocate Hours/Units opens it, on a new company
''' with employees E1 and E2, activity A1 and projects P1 and P2 (P1 with budget B1).
''' </summary>
Public Class AllocateTests

    ''' <summary>
    ''' A fixed Monday that tests use as a base. The literal dates elsewhere fall in the week before
    ''' it, Monday to Friday, so weekend skips and one-week offsets can be traced against it.
    ''' </summary>
    Private Shared ReadOnly Monday As Date = #12/14/2026#

    ''' <summary>
    ''' Returns the first column of the first row of one query. OLE DB binds "?" placeholders by
    ''' position, not by name, so values must be passed in the order their placeholders appear in
    ''' the SQL.
    ''' </summary>
    Friend Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cmd As New OleDbCommand(sql, cnGlobal)
            For Each v As Object In values
                ' Every parameter gets the same name "?" because only its position counts when the
                ' command runs.
                cmd.Parameters.AddWithValue("?", v)
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>An allocation line of project P1 (or another) saved beforehand.</summary>
    Friend Shared Function AddLine(ByVal emp As String, ByVal start As Date, ByVal finish As Date, Optional ByVal project As String = "P1", Optional ByVal predecessor As Object = Nothing) As Guid
        ' A new Guid is made here and returned, so a test can find its own row by LineID in the
        ' grid and in later queries.
        Dim id As Guid = Guid.NewGuid()
        ' Every line gets activity A1 and 8 units, with no progress, delay or notification; tests
        ' that need other values update the row afterwards. The If turns an omitted predecessor
        ' into DBNull, so such lines are stored with a null PredecessorTask.
        Exec("INSERT INTO EmployeeProjectData (LineID, EmployeeID, ProjectID, ID, Units, IsExpense, IsItemGroup, IsEmployeeGroup, StartDate, EndDate, PercentComplete, PredecessorTask, Delay, HasNotification) VALUES (?, ?, ?, 'A1', 8, 0, 0, 0, ?, ?, 0, ?, 0, 0)",
             id, emp, project, start, finish, If(predecessor, DBNull.Value))
        Return id
    End Function

    ''' <summary>The company, and the screen opened on project P1 in project view.</summary>
    Friend Shared Function Open() As frmAllocate
        ' Each call sets up the company anew, so a test that needs a second form after changing
        ' globals builds that form by hand instead of calling Open again.
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        ' E1 manages P1, the only project given a budget id; P2 has none, which the no-budget test
        ' depends on.
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpEmail, Status, IsSub) VALUES ('E1', 'Eve', 'One', 'e1@example.com', 'Active', 0)")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpEmail, Status, IsSub) VALUES ('E2', 'Ed', 'Two', 'e2@example.com', 'Active', 0)")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription, IsInActive) VALUES ('A1', 'Design', 0)")
        Exec("INSERT INTO Project (ProjectID, ProjectName, EmployeeID, ProjectStatus, BudgetID) VALUES ('P1', 'One', 'E1', 'Active', 'B1')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, EmployeeID, ProjectStatus) VALUES ('P2', 'Two', 'E2', 'Active')")
        ' The screen opens on the project it was closed on; these tests pick their own.
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", "frmAllocate", "cmbEmpPrj", "")
        ' Show followed by DoEvents lets the form finish loading before the view combo is changed;
        ' the view is then switched to the first project custom label, the value the combo offers
        ' for viewing by project.
        Dim f As New frmAllocate
        f.Show()
        Application.DoEvents()
        f.cmbViewBy.Value = gs_Project_CusLabels(0)
        Return f
    End Function

    Friend Shared Sub Pick(ByVal f As frmAllocate, ByVal id As String)
        ' DoEvents after setting the picker lets the form react to the change and load that
        ' project's lines before the caller reads the grid.
        f.cmbEmpPrj.Value = id
        Application.DoEvents()
    End Sub

    ''' <summary>Runs one of the form's own event handlers, as the control would raise it.</summary>
    Private Shared Sub Raise(ByVal f As Form, ByVal handler As String, ByVal sender As Object, ByVal e As Object)
        ' The lookup includes non-public instance methods because the form's event handlers are
        ' reached by name. A misspelt handler name makes GetMethod return Nothing, so the Invoke
        ' fails with an exception instead of silently doing nothing.
        f.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, {sender, e})
    End Sub

    Friend Shared Sub Tool(ByVal f As frmAllocate, ByVal key As String)
        ' Builds the same event arguments a click on the toolbar tool with this key would carry,
        ' and passes the toolbar itself as sender.
        Raise(f, "TB_ToolClick", f.TB, New ToolClickEventArgs(f.TB.Tools(key), Nothing))
    End Sub

    ''' <summary>Picks a value from a cell's drop-down list, as the user does.</summary>
    Friend Shared Sub PickCell(ByVal f As frmAllocate, ByVal combo As UltraCombo, ByVal key As String, ByVal value As String)
        Dim grid As UltraGrid = f.gridEmployeeProjectData
        ' The target cell is made active first, so ActiveCell below refers to the cell being
        ' filled.
        grid.ActiveCell = grid.ActiveRow.Cells(key)
        ' Leaving edit mode before the value is set keeps an open editor from overwriting the
        ' assigned value.
        grid.PerformAction(UltraGridAction.ExitEditMode)
        ' The drop-down row is matched on its first column. First throws when no row matches, so a
        ' value missing from the list fails the test at this point.
        combo.SelectedRow = combo.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = value)
        grid.ActiveCell.Value = value
        ' CellChange and then BeforeExitEditMode are raised in the order a user's edit produces
        ' them; the second gets Nothing as its arguments.
        Raise(f, "gridEmployeeProjectData_CellChange", grid, New CellEventArgs(grid.ActiveCell))
        Raise(f, "gridEmployeeProjectData_BeforeExitEditMode", grid, Nothing)
    End Sub

    ''' <summary>Answers Yes to a question box.</summary>
    Friend Shared Sub Yes(ByVal box As Form)
        ' Ampersands are stripped before comparing, so a button captioned with a mnemonic such as
        ' "&Yes" still matches; a box with no Yes button is left untouched.
        Dim lb As Button = box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
        If lb IsNot Nothing Then lb.PerformClick()
    End Sub

    Friend Shared Function Row(ByVal f As frmAllocate, ByVal id As Guid) As UltraGridRow
        ' Both sides are compared as text, so the match works whether the LineID cell holds a Guid
        ' or its string form; First throws if the line is not in the grid.
        Return f.gridEmployeeProjectData.Rows.Cast(Of UltraGridRow)().First(Function(r) r.Cells("LineID").Value.ToString = id.ToString)
    End Function

    Private Shared Function Lines(ByVal f As frmAllocate) As DataTable
        ' Reads the grid's bound table directly, so tests can check rows the table still holds
        ' even where the grid's row count alone would not show them.
        Return CType(f.gridEmployeeProjectData.DataSource, DataTable)
    End Function

    <Fact>
    Public Sub ProjectViewShowsExactlyThatProjectsLines()
        Using d As New Dialogs(), f As frmAllocate = Open()
            ' Three lines are stored: two on P1 for different employees and one on P2 for E1. The
            ' picked project must show exactly the two P1 lines, whoever they belong to.
            AddLine("E1", Monday, Monday) : AddLine("E2", Monday, Monday) : AddLine("E1", Monday, Monday, "P2")
            Pick(f, "P1")
            Assert.Equal(2, f.gridEmployeeProjectData.Rows.Count)
            Assert.True(Lines(f).Rows.Cast(Of DataRow)().All(Function(r) CStr(r("ProjectID")) = "P1"))
        End Using
    End Sub

    <Fact>
    Public Sub NewLineGetsItsEndDateFromUnitsAndIsSaved()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            ' From kAddNew onward the line is filled through the form, not the table. Employee and
            ' activity go through their drop-downs, then units and start are set.
            Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E1")
            PickCell(f, f.cmbItemIDForGrid, "ID", "A1")
            grid.ActiveRow.Cells("Units").Value = 16
            grid.ActiveRow.Cells("StartDate").Value = Monday
            ' Activating the EndDate cell is what the assertion waits on: the end shown is derived
            ' from 16 units and a Monday start, and the test expects the Wednesday two days later.
            grid.ActiveCell = grid.ActiveRow.Cells("EndDate")
            Assert.Equal(Monday.AddDays(2), CDate(grid.ActiveRow.Cells("EndDate").Value))
            grid.ActiveRow.Update()
            ' Writes every box the form showed to the test output, which helps when the saved
            ' count below comes out wrong.
            Console.WriteLine(String.Join(" | ", d.Seen))
            ' The derived end must also reach storage. The count filters on project, employee,
            ' IsExpense = 0 and the derived end date, so a line saved with the Monday end would
            ' not count.
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE ProjectID = 'P1' AND EmployeeID = 'E1' AND IsExpense = 0 AND EndDate = ?", Monday.AddDays(2))))
        End Using
    End Sub

    <Fact>
    Public Sub LaterEndMovesTheDependentTaskOffTheWeekend()
        Using d As New Dialogs() With {.Answer = AddressOf Yes}, f As frmAllocate = Open()
            ' A runs Monday to Thursday, and B is a one-day Friday task that follows A.
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Dim b As Guid = AddLine("E2", #12/11/2026#, #12/11/2026#, predecessor:=a)
            Pick(f, "P1")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            grid.ActiveRow = Row(f, a)
            ' Pushing A's end to Friday leaves B nowhere to start until Saturday. The expected
            ' result is B moved to the next Monday, both start and end, since it stays one day
            ' long.
            grid.ActiveRow.Cells("EndDate").Value = #12/11/2026#
            grid.ActiveRow.Update()
            Assert.True(d.Saw("dependent on this task will change"))
            ' Only the dependent-change question may appear, so the move itself must not raise
            ' further boxes; the Yes answer set on Dialogs lets it go ahead.
            Assert.Single(d.Seen)
            Assert.Equal(#12/14/2026#, CDate(Scalar("SELECT StartDate FROM EmployeeProjectData WHERE LineID = ?", b)))
            Assert.Equal(#12/14/2026#, CDate(Scalar("SELECT EndDate FROM EmployeeProjectData WHERE LineID = ?", b)))
        End Using
    End Sub

    <Fact>
    Public Sub EndBeforeStartIsRefusedAndTheOldDateKept()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            grid.ActiveRow = Row(f, a)
            ' A Friday end is set on a line starting the Monday after it. The refusal must leave
            ' the Thursday end both in the grid cell and in the stored row.
            grid.ActiveRow.Cells("EndDate").Value = #12/4/2026#
            grid.ActiveRow.Update()
            Assert.True(d.Saw("End Date of the Task cannot be before Start Date"))
            Assert.Equal(#12/10/2026#, CDate(grid.ActiveRow.Cells("EndDate").Value))
            Assert.Equal(#12/10/2026#, CDate(Scalar("SELECT EndDate FROM EmployeeProjectData WHERE LineID = ?", a)))
        End Using
    End Sub

    <Fact>
    Public Sub UnitsGivenToALineWithoutUnitsAreSaved()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            ' Clears Units on every stored line, covering the one just added, before the form
            ' loads them; the grid then starts with an empty units cell.
            Exec("UPDATE EmployeeProjectData SET Units = NULL")
            Pick(f, "P1")
            f.gridEmployeeProjectData.ActiveRow = Row(f, a)
            f.gridEmployeeProjectData.ActiveRow.Cells("Units").Value = 16
            f.gridEmployeeProjectData.ActiveRow.Update()
            Assert.Equal(16.0, CDbl(Scalar("SELECT Units FROM EmployeeProjectData WHERE LineID = ?", a)))
        End Using
    End Sub

    <Fact>
    Public Sub ADelayKeepsTheTaskItsLength()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/8/2026#)
            Dim b As Guid = AddLine("E2", #12/9/2026#, #12/10/2026#, predecessor:=a)
            Pick(f, "P1")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            ' The Delay column is unhidden so its cell can be made active and edited like any
            ' visible cell.
            grid.DisplayLayout.Bands(0).Columns("Delay").Hidden = False
            grid.ActiveRow = Row(f, b)
            grid.ActiveCell = grid.ActiveRow.Cells("Delay")
            grid.PerformAction(UltraGridAction.EnterEditMode)
            ' The value is typed into the editor the grid hosts while in edit mode, so the change
            ' arrives as a user edit when edit mode ends.
            grid.Controls.OfType(Of DataGridView)().Single().EditingControl.Text = "1"
            grid.PerformAction(UltraGridAction.ExitEditMode)
            grid.ActiveRow.Update()
            ' B, which follows A, keeps its stored Wednesday start and Thursday end after the
            ' delay is entered; the two-day length is unchanged.
            Assert.Equal(#12/9/2026#, CDate(Scalar("SELECT StartDate FROM EmployeeProjectData WHERE LineID = ?", b)))
            Assert.Equal(#12/10/2026#, CDate(Scalar("SELECT EndDate FROM EmployeeProjectData WHERE LineID = ?", b)))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedLineGoesAndItsDependentLosesTheLink()
        Using d As New Dialogs() With {.Answer = AddressOf Yes}, f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Dim b As Guid = AddLine("E2", #12/11/2026#, #12/11/2026#, predecessor:=a)
            Pick(f, "P1")
            f.gridEmployeeProjectData.ActiveRow = Row(f, a)
            ' With the Yes answer, the delete must remove A from storage and clear B's
            ' PredecessorTask to null, so no saved line points at a missing task; the grid keeps
            ' only B.
            Tool(f, "kDelete")
            Assert.True(d.Saw("Are you sure you want to delete"))
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE LineID = ?", a)))
            Assert.True(IsDBNull(Scalar("SELECT PredecessorTask FROM EmployeeProjectData WHERE LineID = ?", b)))
            Assert.Equal(1, f.gridEmployeeProjectData.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ALineAddedAfterADeleteIsSaved()
        Using d As New Dialogs() With {.Answer = AddressOf Yes}, f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            ' The dependent line is kept so that the delete also has to clear a link before the
            ' new line is added.
            AddLine("E2", #12/11/2026#, #12/11/2026#, predecessor:=a)
            Pick(f, "P1")
            f.gridEmployeeProjectData.ActiveRow = Row(f, a)
            Tool(f, "kDelete")
            Tool(f, "kAddNew")
            PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E1")
            PickCell(f, f.cmbItemIDForGrid, "ID", "A1")
            f.gridEmployeeProjectData.ActiveRow.Cells("Units").Value = 16
            f.gridEmployeeProjectData.ActiveRow.Update()
            ' Counts every stored line: the surviving dependent plus the new line must make two,
            ' so the add after a delete must save.
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData")))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteWithNothingSelectedSaysSo()
        Using d As New Dialogs(), f As frmAllocate = Open()
            AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            ' Clearing the active row leaves the delete tool nothing to act on; the stored line
            ' must survive.
            f.gridEmployeeProjectData.ActiveRow = Nothing
            Tool(f, "kDelete")
            Assert.True(d.Saw("Nothing Selected."))
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData")))
        End Using
    End Sub

    <Fact>
    Public Sub CopiedLinesArePastedAsNewLinesWithNoProgress()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Dim b As Guid = AddLine("E2", #12/11/2026#, #12/11/2026#, predecessor:=a)
            ' Both originals get 50 percent progress, so any line reading 0 afterwards must be a
            ' pasted copy.
            Exec("UPDATE EmployeeProjectData SET PercentComplete = 50")
            Pick(f, "P1")
            ' The chart panel is switched on only when hidden, since the tool toggles the view.
            If Not f.pnlGANTT.Visible Then Tool(f, "kGANTTView")
            ' Copy works on selected rows, not on the active row, so both lines are selected
            ' before Copy and Paste are raised.
            Row(f, a).Selected = True : Row(f, b).Selected = True
            Raise(f, "lnkCopy_LinkClicked", f.lnkCopy, New LinkLabelLinkClickedEventArgs(Nothing))
            Raise(f, "lnkPaste_LinkClicked", f.lnkPaste, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Empty(d.Seen)
            ' The chart shows the pasted lines too.
            Assert.Equal(4, f.gvGANTT.CalendarInfo.Tasks.Cast(Of Infragistics.Win.UltraWinSchedule.Task)().Sum(Function(t) t.Tasks.Count))
            Assert.Equal(4, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE ProjectID = 'P1'")))
            ' Excluding the two original LineIDs leaves the copies; both must show 0 progress.
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE PercentComplete = 0 AND LineID <> ? AND LineID <> ?", a, b)))
            ' The copy of B follows the copy of A.
            Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData c INNER JOIN EmployeeProjectData p ON c.PredecessorTask = p.LineID WHERE p.LineID <> ? AND p.EmployeeID = 'E1'", a)))
        End Using
    End Sub

    <Fact>
    Public Sub APasteTheDatabaseRefusesSaysSo()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Row(f, a).Selected = True
            Raise(f, "lnkCopy_LinkClicked", f.lnkCopy, New LinkLabelLinkClickedEventArgs(Nothing))
            ' The trigger aborts every insert into the table with a fixed message, so the paste
            ' fails inside the database and the test can check that the database's text reaches
            ' the user.
            Exec("CREATE TRIGGER NoCopies BEFORE INSERT ON EmployeeProjectData BEGIN SELECT RAISE(ABORT, 'The disk is full'); END")
            Raise(f, "lnkPaste_LinkClicked", f.lnkPaste, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.True(d.Saw("The disk is full"))
        End Using
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub TheNewLineAmongThePastedOnesIsDroppedAlone(ByVal incomplete As Boolean)
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Dim b As Guid = AddLine("E2", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Tool(f, "kAddNew")
            ' In the incomplete case the new line gets an employee and a save is tried, which
            ' raises a required-field box; Seen is cleared so the final check covers only the copy
            ' and paste.
            If incomplete Then PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E1") : f.gridEmployeeProjectData.ActiveRow.Update() : d.Seen.Clear()
            f.gridEmployeeProjectData.ActiveRow.Selected = True
            Row(f, b).Selected = True
            Raise(f, "lnkCopy_LinkClicked", f.lnkCopy, New LinkLabelLinkClickedEventArgs(Nothing))
            ' B is stored and selected together with the unsaved new line. The paste must copy B
            ' alone: three stored P1 lines (A, B and B's copy), and the bound table must no longer
            ' hold the new line.
            Raise(f, "lnkPaste_LinkClicked", f.lnkPaste, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE ProjectID = 'P1'")))
            Assert.Equal(3, Lines(f).Rows.Count)
            ' Two E2 rows means B and its copy. A was never selected, so it must still appear once
            ' and no copy of it may exist.
            Assert.Equal(2, Lines(f).Select("EmployeeID = 'E2'").Length)
            Assert.Single(Lines(f).Select("LineID = '" & a.ToString & "'"))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PasteSpecialMovesTheCopiesToAnotherProjectAndLater()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Row(f, a).Selected = True
            ' The answer fills the paste special box only when it is that box: target project P2
            ' and seven days added to both start and end, then confirms it.
            d.Answer = Sub(box)
                           Dim g As frmGenDialog = TryCast(box, frmGenDialog)
                           If g Is Nothing Then Exit Sub
                           g.cmbAllocatePSProjectID.Value = "P2"
                           g.txtAllocatePSIncStartDate.Text = "7"
                           g.txtAllocatePSIncEndDate.Text = "7"
                           g.fp_AllocatePasteSpecialOK()
                       End Sub
            ' The paste handler is raised with the Paste Special link as sender; no Copy is raised
            ' first, and A is only selected.
            Raise(f, "lnkPaste_LinkClicked", f.lnkPasteSpecial, New LinkLabelLinkClickedEventArgs(Nothing))
            ' A runs Monday to Thursday; seven days on each end gives the next week's Monday to
            ' Thursday, the week starting at the fixed Monday.
            Assert.Equal(#12/14/2026#, CDate(Scalar("SELECT StartDate FROM EmployeeProjectData WHERE ProjectID = 'P2' AND EmployeeID = 'E1'")))
            Assert.Equal(#12/17/2026#, CDate(Scalar("SELECT EndDate FROM EmployeeProjectData WHERE ProjectID = 'P2' AND EmployeeID = 'E1'")))
        End Using
    End Sub

    <Fact>
    Public Sub CopyWithNothingSelectedSaysSo()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Row(f, a).Selected = True
            ' Showing another project's lines leaves nothing selected.
            Pick(f, "P2")
            Raise(f, "lnkCopy_LinkClicked", f.lnkCopy, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.True(d.Saw("No entry has been selected to copy"))
            Assert.False(f.lnkPaste.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BudgetLinesBecomeTasks()
        Using d As New Dialogs() With {.Answer = AddressOf Yes}, f As frmAllocate = Open()
            Exec("INSERT INTO Budget (BudgetID) VALUES ('B1')")
            ' The budget has two non-expense activity lines, of 12 and 30 hours for different
            ' employees; importing must create two tasks whose units add to 42.
            Exec("INSERT INTO BudgetActivity (BudgetID, EmployeeID, ActivityID, BADescription, BAHours) VALUES ('B1', 'E1', 'A1', 'Design', 12)")
            Exec("INSERT INTO BudgetActivity (BudgetID, EmployeeID, ActivityID, BADescription, BAHours) VALUES ('B1', 'E2', 'A1', 'Review', 30)")
            Pick(f, "P1")
            Tool(f, "kBudget")
            Assert.True(d.Saw("import budgeted time and expense tasks"))
            Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData WHERE ProjectID = 'P1' AND IsExpense = 0")))
            Assert.Equal(42.0, CDbl(Scalar("SELECT SUM(Units) FROM EmployeeProjectData WHERE ProjectID = 'P1'")))
            Assert.Equal(2, f.gridEmployeeProjectData.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AProjectWithoutBudgetSaysSo()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P2")
            Tool(f, "kBudget")
            Assert.True(d.Saw("There is no assigned Budget for this Project"))
        End Using
    End Sub

    <Fact>
    Public Sub TasksAreMailedAsCalendarInvites()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim ls_Pickup As String = IO.Path.Combine(IO.Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(ls_Pickup)
            ' Mail goes to a pickup folder created fresh for this test, so the single file in it
            ' after sending is the one message to inspect.
            Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('EMAIL_PICKUPFOLDER', ?)", ls_Pickup)
            Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('SUPERVISOR_EMAIL_ADDRESS', 'boss@example.com')")
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            Row(f, a).Selected = True
            Tool(f, "kSendEmail")
            Assert.True(d.Saw("A total of 1 email sent successfully!"))
            Dim ls_Mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(ls_Pickup).Single())
            Assert.Contains("e1@example.com", ls_Mail)
            Assert.Contains("name=Tasks_E1", ls_Mail)
            ' The invite's last day is the task's end date, 10 December: its DTEND is the day after.
            Dim ls_Ics As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(Text.RegularExpressions.Regex.Match(ls_Mail, "filename=Tasks_E1\S*\s+([A-Za-z0-9+/=\s]+)").Groups(1).Value))
            ' The task ends on Thursday, and the expected DTEND is the Friday after it. In
            ' iCalendar an all-day event's DTEND is exclusive, so the invite still covers
            ' Thursday.
            Assert.Contains("DTEND;VALUE=DATE:20261211", ls_Ics)
        End Using
    End Sub

    <Fact>
    Public Sub NoMailWithNothingSelected()
        Using d As New Dialogs(), f As frmAllocate = Open()
            AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            ' No row is active and none is selected, so the mail tool has no task to send.
            f.gridEmployeeProjectData.ActiveRow = Nothing
            Tool(f, "kSendEmail")
            Assert.True(d.Saw("Nothing selected."))
        End Using
    End Sub

    <Fact>
    Public Sub AFolderThatCannotTakeTheFileStopsTheMailWithAMessage()
        Dim ls_Log As String = gs_NetLogPath
        Try
            Using d As New Dialogs(), f As frmAllocate = Open()
                Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('SUPERVISOR_EMAIL_ADDRESS', 'boss@example.com')")
                ' The log path is pointed at a new folder that is never created. Sending must then
                ' show exactly one box and no success message.
                gs_NetLogPath = IO.Path.Combine(IO.Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N"))
                Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
                Pick(f, "P1")
                Row(f, a).Selected = True
                Tool(f, "kSendEmail")
                Assert.Single(d.Seen)
                Assert.False(d.Saw("sent successfully"))
            End Using
        Finally
            ' The log path is shared by every test, so it is put back even when an assertion
            ' fails.
            gs_NetLogPath = ls_Log
        End Try
    End Sub

    <Fact>
    Public Sub NotifiedPeopleAreSetForASavedLine()
        Dim ls_Flavor As String = gs_ProdFlavor
        Try
            ' The notification cell works in the ENT flavour; the next test shows the PRO refusal.
            gs_ProdFlavor = "ENT"
            Using d As New Dialogs(), f As frmAllocate = Open()
                Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
                Pick(f, "P1")
                ' When the notification box opens, the answer adds one watcher, E2, with fixed
                ' notify and method codes, and commits that row.
                d.Answer = Sub(box)
                               Dim n As frmNotification = TryCast(box, frmNotification)
                               If n Is Nothing Then Exit Sub
                               Dim lr As UltraGridRow = n.grdNotification.DisplayLayout.Bands(0).AddNew()
                               lr.Cells("EmployeeID").Value = "E2"
                               lr.Cells("NotifyUpon").Value = 2
                               lr.Cells("NotificationMethod").Value = 1
                               lr.Update()
                           End Sub
                f.gridEmployeeProjectData.ActiveRow = Row(f, a)
                ' A click on the line's HasNotification cell is raised. The stored line must then
                ' read -1 in HasNotification, and the watcher must be stored under the line id
                ' written in braces.
                Raise(f, "gridEmployeeProjectData_ClickCell", f.gridEmployeeProjectData, New ClickCellEventArgs(Row(f, a).Cells("HasNotification")))
                Assert.Equal(-1, CInt(Scalar("SELECT HasNotification FROM EmployeeProjectData WHERE LineID = ?", a)))
                Assert.Equal("E2", Scalar("SELECT EmployeeID FROM NotificationMembers WHERE EntryType = 1 AND NotifyUpon = 2 AND LinkedRecordID = ?", "{" & a.ToString & "}"))
            End Using
        Finally
            gs_ProdFlavor = ls_Flavor
        End Try
    End Sub

    <Fact>
    Public Sub NotificationsNeedTheEnterpriseVersion()
        Dim ls_Flavor As String = gs_ProdFlavor
        Try
            gs_ProdFlavor = "PRO"
            Using d As New Dialogs(), f As frmAllocate = Open()
                Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
                Pick(f, "P1")
                Raise(f, "gridEmployeeProjectData_ClickCell", f.gridEmployeeProjectData, New ClickCellEventArgs(Row(f, a).Cells("HasNotification")))
                Assert.True(d.Saw("This feature is not available in the current version."))
            End Using
        Finally
            gs_ProdFlavor = ls_Flavor
        End Try
    End Sub

    <Fact>
    Public Sub TheMemoIsSavedAsRtfWithItsLine()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            Pick(f, "P1")
            f.gridEmployeeProjectData.ActiveRow = Row(f, a)
            ' Enter and Leave are raised around the text change, the same pair a user's focus
            ' moves would produce, so the memo is handed to the line before the row is saved.
            Raise(f, "txtMemo_Enter", f.txtMemo, EventArgs.Empty)
            f.txtMemo.Text = "Bring the drawings"
            Raise(f, "txtMemo_Leave", f.txtMemo, EventArgs.Empty)
            f.gridEmployeeProjectData.ActiveRow.Update()
            Dim ls_Memo As String = CStr(Scalar("SELECT TextMemo FROM EmployeeProjectData WHERE LineID = ?", a))
            ' The stored memo is RTF, starting with the rtf1 header, with the typed text inside
            ' it.
            Assert.StartsWith("{\rtf1", ls_Memo)
            Assert.Contains("Bring the drawings", ls_Memo)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutMemoRightsTheMemoIsReadOnly()
        Dim la_Rights() As Integer = CType(gi_AllocateHoursUnits.Clone(), Integer())
        Try
            ' The first form is opened and closed only to set up the company and its data; it is
            ' built before security is switched on.
            Using f0 As frmAllocate = Open()
            End Using
            gb_SecurityOn = True : gs_UserID = "E1"
            For i As Integer = 0 To gi_AllocateHoursUnits.Length - 1
                gi_AllocateHoursUnits(i) = 1
            Next
            ' All rights are granted except entry 9, and with entry 9 at zero the test expects the
            ' memo box to be read-only.
            gi_AllocateHoursUnits(9) = 0
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            ' The second form is built by hand because Open would set up the company again and
            ' insert the seed rows twice.
            Using d As New Dialogs(), f As New frmAllocate
                f.Show()
                f.cmbViewBy.Value = gs_Project_CusLabels(0)
                Pick(f, "P1")
                f.gridEmployeeProjectData.ActiveRow = Row(f, a)
                Assert.True(f.txtMemo.ReadOnly)
            End Using
        Finally
            ' Security, user and rights are globals, so they are put back even when an assertion
            ' fails.
            gb_SecurityOn = False : gs_UserID = "SUPERVISOR"
            la_Rights.CopyTo(gi_AllocateHoursUnits, 0)
        End Try
    End Sub

    <Fact>
    Public Sub DraggingABarTwoDaysMovesTheLineTwoDays()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/9/2026#)
            Pick(f, "P1")
            If Not f.pnlGANTT.Visible Then Tool(f, "kGANTTView")
            Dim bar As Infragistics.Win.UltraWinSchedule.Task = f.gvGANTT.CalendarInfo.Tasks(0).Tasks(0)
            ' Each bar carries its line's LineID in Tag, which ties the dragged bar to the stored
            ' row.
            Assert.Equal(a.ToString, CStr(bar.Tag))
            ' The bar's start moves two days and the drag-complete handler is raised. The
            ' Monday-to-Wednesday line must become Wednesday to Friday in storage, keeping its
            ' length, and no box may appear.
            bar.StartDateTime = bar.StartDateTime.AddDays(2)
            Raise(f, "gvGANTT_TaskElementDragComplete", f.gvGANTT, New Infragistics.Win.UltraWinGanttView.TaskElementDragCompleteEventArgs(bar))
            Assert.Empty(d.Seen)
            Assert.Equal(#12/9/2026#, CDate(Scalar("SELECT StartDate FROM EmployeeProjectData WHERE LineID = ?", a)))
            Assert.Equal(#12/11/2026#, CDate(Scalar("SELECT EndDate FROM EmployeeProjectData WHERE LineID = ?", a)))
        End Using
    End Sub

    <Fact>
    Public Sub ABarWithoutBudgetShowsNoProgress()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Exec("INSERT INTO Activity (ActivityID, ActivityDescription, IsInActive) VALUES ('A2', 'Survey', 0)")
            ' E1 has 8 budgeted hours on A1 and one 4-hour time entry against it, so the A1 bar
            ' should show 50 percent. A2 has no budget line, so its bar shows 0 even though it has
            ' a task.
            Exec("INSERT INTO BudgetActivity (BudgetID, EmployeeID, ActivityID, BADescription, BAHours) VALUES ('B1', 'E1', 'A1', 'Design', 8)")
            Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours) VALUES (?, 'E1', 'P1', 'A1', #12/8/2026#, 4)", Guid.NewGuid())
            AddLine("E1", #12/7/2026#, #12/10/2026#)
            Dim b As Guid = AddLine("E1", #12/8/2026#, #12/10/2026#)
            ' The second line is switched to A2 after saving because AddLine always writes A1.
            Exec("UPDATE EmployeeProjectData SET ID = 'A2' WHERE LineID = ?", b)
            Pick(f, "P1")
            If Not f.pnlGANTT.Visible Then Tool(f, "kGANTTView")
            Dim bars As List(Of Infragistics.Win.UltraWinSchedule.Task) = f.gvGANTT.CalendarInfo.Tasks(0).Tasks.Cast(Of Infragistics.Win.UltraWinSchedule.Task)().ToList()
            Assert.Equal({"A1", "A2"}, bars.Select(Function(t) t.Name).ToArray())
            Assert.Equal(50.0, CDbl(bars(0).PercentComplete))
            Assert.Equal(0.0, CDbl(bars(1).PercentComplete))
        End Using
    End Sub

    <Fact>
    Public Sub ALineWithoutUnitsKeepsItsBar()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/9/2026#)
            ' A null Units on the stored line must still leave its bar on the chart, found by its
            ' Tag.
            Exec("UPDATE EmployeeProjectData SET Units = NULL WHERE LineID = ?", a)
            Pick(f, "P1")
            If Not f.pnlGANTT.Visible Then Tool(f, "kGANTTView")
            Assert.Equal(a.ToString, CStr(f.gvGANTT.CalendarInfo.Tasks(0).Tasks(0).Tag))
        End Using
    End Sub

    <Fact>
    Public Sub ZoomStepsThroughDaysToWeeksAndBack()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim lo As Infragistics.Win.UltraWinSchedule.DateInterval = f.gvGANTT.TimelineSettings.PrimaryInterval
            ' The chart starts at a four-day interval. Zooming out must reach weeks, and zooming
            ' back in must restore days with the same interval of 4.
            lo.Interval = 4 : lo.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Days
            Tool(f, "kZoomOut")
            Assert.Equal(Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks, f.gvGANTT.TimelineSettings.PrimaryInterval.IntervalUnits)
            Tool(f, "kZoomIn")
            Assert.Equal(Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Days, f.gvGANTT.TimelineSettings.PrimaryInterval.IntervalUnits)
            Assert.Equal(4, f.gvGANTT.TimelineSettings.PrimaryInterval.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub PrintingTheChartWithoutAPrinterSaysSo()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kPrintGanttView")
            ' The message is expected only when the machine has no installed printers, so the test
            ' holds either way.
            Assert.Equal(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0, d.Saw("No printers are installed."))
        End Using
    End Sub

    <Fact>
    Public Sub AStartInsideAnotherTaskOfTheEmployeeWarns()
        Using d As New Dialogs(), f As frmAllocate = Open()
            AddLine("E1", #12/7/2026#, #12/11/2026#, "P2")
            Pick(f, "P1")
            ' Conflict checking is switched on before the new line is entered. E1 already has a
            ' Monday-to-Friday task on P2, so a Wednesday start falls inside it.
            f.chkConflict.Checked = True
            Tool(f, "kAddNew")
            PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E1")
            f.gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value = #12/9/2026#
            Assert.True(d.Saw("There is already a task assigned to E1 that conflicts with this task."))
            ' The warning lists the clashing task as project, activity and hours; 8 is the units
            ' AddLine stores.
            Assert.True(d.Saw("P2 | A1 | Hours: 8"))
        End Using
    End Sub

    <Fact>
    Public Sub AnOverbookedWeekIsRedOnTheCapacityCalendar()
        Dim ls_Flavor As String = gs_ProdFlavor
        Try
            gs_ProdFlavor = "ENT"
            Using d As New Dialogs(), f As frmAllocate = Open()
                ' The single task spans the fixed Monday through Friday with 50 units, shown on a
                ' calendar whose first column is the week starting that Monday.
                AddLine("E1", Monday, Monday.AddDays(4))
                Exec("UPDATE EmployeeProjectData SET Units = 50")
                f.cmbDate.Value = Monday
                f.cmbViewByCal.Value = gs_Employee_CusLabels(0) & ", Hours"
                f.UltraTabControl1.SelectedTab = f.UltraTabControl1.Tabs("kCalView")
                Dim lr As UltraGridRow = f.gridCalView.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("EmployeeID").Value) = "E1")
                Assert.Equal(50.0, CDbl(lr.Cells("COL1").Value))
                ' The overbooked cell is marked by a bitmap background, so its first pixel is
                ' compared with the colour the test expects. The next week has no work and no
                ' background.
                Assert.Equal(Color.FromArgb(255, 118, 90).ToArgb(), CType(lr.Cells("COL1").Appearance.ImageBackground, Bitmap).GetPixel(0, 0).ToArgb())
                Assert.Null(lr.Cells("COL2").Appearance.ImageBackground)
                Assert.Empty(d.Seen)
            End Using
        Finally
            gs_ProdFlavor = ls_Flavor
        End Try
    End Sub

    <Fact>
    Public Sub EachEmployeeAfterAGroupGetsItsOtherTasksLine()
        ' This test calls a private method directly with hand-built tables, so no Dialogs is
        ' needed.
        Using f As frmAllocate = Open()
            Dim main As New DataTable
            main.Columns.Add("EmployeeID", GetType(String)) : main.Columns.Add("Actual Hours", GetType(Decimal)) : main.Columns.Add("IsEmployeeGroup", GetType(Integer))
            ' G1 is a group row, marked by IsEmployeeGroup -1; E1 follows it and has 10 actual
            ' hours in the main table.
            main.Rows.Add("G1", 10D, -1) : main.Rows.Add("E1", 10D, 0)
            Dim subs As New DataTable
            For Each ls As String In {"EmployeeID", "ProjectID", "EmployeeTitle"}
                subs.Columns.Add(ls, GetType(String))
            Next
            For Each ls As String In {"Actual Hours", "SchHours", "COL1", "COL2", "COL3", "COL4", "COL5", "COL6", "COL7", "COL8", "COL9", "COL10"}
                subs.Columns.Add(ls, GetType(Decimal))
            Next
            subs.Rows.Add("G1", "P1", "Design", 4D) : subs.Rows.Add("E1", "P1", "Design", 4D)
            f.GetType().GetMethod("fp_AddMissingRows", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {main, subs, "Employee"})
            ' E1 has 4 hours on P1 in the detail table. The added Other Tasks line must carry the
            ' remaining 10 - 4 = 6 hours.
            Assert.Equal(6D, CDec(subs.Select("EmployeeID = 'E1' AND EmployeeTitle = 'Other Tasks'").Single()("Actual Hours")))
        End Using
    End Sub

    <Fact>
    Public Sub TheCalendarNeedsProOrEnterprise()
        Dim ls_Flavor As String = gs_ProdFlavor
        Try
            gs_ProdFlavor = "BAS"
            Using d As New Dialogs(), f As frmAllocate = Open()
                f.UltraTabControl1.SelectedTab = f.UltraTabControl1.Tabs("kCalView")
                Assert.True(d.Saw("This feature is not available in the current version."))
                ' In the BAS flavour selecting the calendar tab must show the version message and
                ' leave another tab selected.
                Assert.NotEqual("kCalView", f.UltraTabControl1.SelectedTab.Key)
            End Using
        Finally
            gs_ProdFlavor = ls_Flavor
        End Try
    End Sub

    <Fact>
    Public Sub TheProjectsAllocationReportIsPreviewed()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            ' The answer picks the first report in the picker and confirms it; other boxes are
            ' ignored.
            d.Answer = Sub(box)
                           Dim r As frmSelectReport = TryCast(box, frmSelectReport)
                           If r Is Nothing Then Exit Sub
                           r.lstReports.SelectedIndex = 0
                           r.cmdOK.PerformClick()
                       End Sub
            Tool(f, "kPrint")
            ' The preview opens inside the main window when one is open (a hidden one, left by other tests, keeps it out of OpenForms).
            Dim lf As Form = Application.OpenForms.Cast(Of Form)().SelectMany(Function(x) x.MdiChildren.Concat({x})).Distinct().Single(Function(x) x.Text = "Report - Project Allocation Units Summary")
            Try
                ' The preview's report text must restrict the report to the picked project, P1.
                Assert.Contains("{EmployeeProjectData.ProjectID}='P1'", lf.Controls("txtReport").Text)
            Finally
                ' The preview is closed even on failure so a later test's search of open windows
                ' does not find it.
                lf.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CancellingThePickerPrintsNothing()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kPrint")
            ' No answer is given to the picker, so no report path is chosen and no report window
            ' may open.
            Assert.Equal("", gs_SelectedRptPath)
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) x.Text.StartsWith("Report - "))
        End Using
    End Sub

    <Fact>
    Public Sub AProjectQuickAddedFromThePickerIsPicked()
        ' Without a main window shown, the screens open as windows of their own.
        Dim lb_NonMdi As Boolean = gb_NonMdi
        ' The flag is set before the form opens so the project screen opens as a window of its
        ' own, which frmProject.DefInstance then reaches.
        gb_NonMdi = True
        Using d As New Dialogs(), f As frmAllocate = Open()
            ' Any box with a text field gets P3 typed into its first one and is accepted, which
            ' answers the quick-add prompt with the new project id.
            d.Answer = Sub(box) If box.Controls.OfType(Of TextBox)().Any() Then box.Controls.OfType(Of TextBox)().First().Text = "P3" : box.AcceptButton.PerformClick()
            f.cmbEmpPrj.SelectedRow = f.cmbEmpPrj.Rows(0)
            Raise(f, "cmbEmpPrj_AfterCloseUp", f.cmbEmpPrj, EventArgs.Empty)
            Dim p As frmProject = frmProject.DefInstance
            Try
                ' The project screen's data object is read by reflection so the name can be filled
                ' without driving its controls; only then is the record saved through its toolbar
                ' handler.
                Dim lo_Data As clsScreenData = CType(p.GetType().GetField("fo_Data", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(p), clsScreenData)
                lo_Data.Table.Rows(0)("ProjectName") = "Three"
                Raise(p, "TB_ToolClick", p.TB, New ToolClickEventArgs(p.TB.Tools("kSave"), Nothing))
                ' Activating the allocation form again must load the new project into the picker
                ' and select it.
                Raise(f, "frmAllocate_Activated", f, EventArgs.Empty)
                Assert.Equal("P3", CStr(f.cmbEmpPrj.Value))
                Assert.NotNull(f.cmbEmpPrj.SelectedRow)
            Finally
                p.Close()
                gb_NonMdi = lb_NonMdi
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EmployeesAndActivitiesChangedTogetherRefreshBothLists()
        Using d As New Dialogs(), f As frmAllocate = Open()
            ' The first activation establishes the current state; only then are the activity and
            ' both change timestamps updated.
            Raise(f, "frmAllocate_Activated", f, EventArgs.Empty)
            Exec("INSERT INTO Activity (ActivityID, ActivityDescription, IsInActive) VALUES ('A2', 'Survey', 0)")
            ' Both the employee and the activity timestamps are bumped together, and the activity
            ' list must still show A2 after the next activation.
            g_dtEmployee = Now : g_dtActivity = Now
            Raise(f, "frmAllocate_Activated", f, EventArgs.Empty)
            Assert.Contains(f.cmbItemIDForGrid.Rows.Cast(Of UltraGridRow)(), Function(r) CStr(r.Cells("ID").Value) = "A2")
        End Using
    End Sub

    <Fact>
    Public Sub Rule_ItemAndUnitsAreRequiredAndTheLineTurnsYellow()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            PickCell(f, f.cmbEmployeeIDForGrid, "EmployeeID", "E1")
            grid.ActiveRow.Update()
            ' The line is saved first with only an employee and then with employee and activity,
            ' so each missing field raises its own message.
            Assert.True(d.Saw("Item ID is a required field."))
            PickCell(f, f.cmbItemIDForGrid, "ID", "A1")
            grid.ActiveRow.Update()
            Assert.True(d.Saw("Units is a required field."))
            ' A line still missing units keeps the highlight colour, and nothing reaches storage.
            Assert.Equal(Color.FromArgb(251, 230, 148), grid.ActiveRow.Appearance.BackColor)
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM EmployeeProjectData")))
        End Using
    End Sub

    <Fact>
    Public Sub Rule_AnEndOnTheWeekendMovesToMonday()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            ' Friday plus 16 units gives Sunday, going by the two days the same units add from a
            ' Monday in the test above. The expected end is the following Monday.
            grid.ActiveRow.Cells("Units").Value = 16
            grid.ActiveRow.Cells("StartDate").Value = #12/11/2026#
            grid.ActiveCell = grid.ActiveRow.Cells("EndDate")
            Assert.Equal(#12/14/2026#, CDate(grid.ActiveRow.Cells("EndDate").Value))
        End Using
    End Sub

    <Fact>
    Public Sub Rule_HalfADayOverWholeDaysAddsOneDay()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            ' 20 units from the fixed Monday must end on the Wednesday, the same end that 16 units
            ' gives.
            grid.ActiveRow.Cells("Units").Value = 20
            grid.ActiveRow.Cells("StartDate").Value = Monday
            grid.ActiveCell = grid.ActiveRow.Cells("EndDate")
            Assert.Equal(Monday.AddDays(2), CDate(grid.ActiveRow.Cells("EndDate").Value))
        End Using
    End Sub

    <Fact>
    Public Sub Rule_AnEmptyStartIsTheNextBusinessDay()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Pick(f, "P1")
            Tool(f, "kAddNew")
            Dim grid As UltraGrid = f.gridEmployeeProjectData
            grid.ActiveCell = grid.ActiveRow.Cells("StartDate")
            ' Tomorrow, pushed past a weekend: on a Friday, tomorrow is Saturday and two days on
            ' gives Monday; on a Saturday, tomorrow is Sunday and one day on gives Monday.
            Dim ld As Date = Today.AddDays(1)
            If ld.DayOfWeek = DayOfWeek.Saturday Then ld = ld.AddDays(2)
            If ld.DayOfWeek = DayOfWeek.Sunday Then ld = ld.AddDays(1)
            Assert.Equal(ld, CDate(grid.ActiveRow.Cells("StartDate").Value))
        End Using
    End Sub

    <Fact>
    Public Sub Rule_CompletingATaskTellsThoseWhoWatchIt()
        Using d As New Dialogs(), f As frmAllocate = Open()
            Dim a As Guid = AddLine("E1", #12/7/2026#, #12/10/2026#)
            ' E2 is stored as a watcher of the line with notify code 2, matching the codes used in
            ' the notification test above.
            Exec("INSERT INTO NotificationMembers (NotificationID, LinkedRecordID, EntryType, EmployeeID, IsGroup, NotifyUpon, NotificationMethod) VALUES (?, ?, 1, 'E2', 0, 2, 0)", Guid.NewGuid(), "{" & a.ToString & "}")
            Pick(f, "P1")
            f.gridEmployeeProjectData.ActiveRow = Row(f, a)
            ' Setting progress to 100 and saving must leave a message for E2 saying the task has
            ' been completed.
            f.gridEmployeeProjectData.ActiveRow.Cells("PercentComplete").Value = 100
            f.gridEmployeeProjectData.ActiveRow.Update()
            Assert.Contains("Below Task has been completed", CStr(Scalar("SELECT MessageText FROM Messages WHERE SentTo = 'E2'")))
        End Using
    End Sub

End Class
