Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>What the user does in a screen's grid, through the grid's own view: the add-new row, lines
''' added by New, a line typed before the memo beside the grid, and a cell the code disables.</summary>
Public Class GridFaultsTests
    Implements IDisposable

    Private Shared Function View(ByVal grid As UltraGrid) As DataGridView
        Return grid.Controls.OfType(Of DataGridView)().Single()
    End Function

    ''' <summary>Puts the user's text in the editor of the cell being edited (a list cell's text box included).</summary>
    Private Shared Sub Type(ByVal grid As UltraGrid, ByVal ps As String)
        MainWindow.Controls(View(grid).EditingControl).OfType(Of TextBox)().First().Text = ps
    End Sub

    ''' <summary>The user moves the view to a cell (a click or the keyboard).</summary>
    Private Shared Sub MoveTo(ByVal grid As UltraGrid, ByVal row As Integer, ByVal column As String)
        Dim lv As DataGridView = View(grid)
        Application.DoEvents()
        lv.CurrentCell = lv(lv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) String.Equals(c.Name, column, StringComparison.OrdinalIgnoreCase)).Index, row)
    End Sub

    <Fact>
    Public Sub AllocateNotificationOnTheAddNewRow_AsksToCompleteTheEntryAndLeavesTheOtherTaskAlone()
        Using d As New Dialogs(), f As frmAllocate = AllocateTests.Open()
            Dim a As Guid = AllocateTests.AddLine("E1", #12/7/2026#, #12/10/2026#)
            AllocateTests.Pick(f, "P1")
            Dim lGrid As UltraGrid = f.gridEmployeeProjectData
            ' The user shows column N (Edit > Choose Columns) and had the task selected.
            lGrid.DisplayLayout.Bands(0).Columns("HasNotification").Hidden = False
            AllocateTests.Row(f, a).Selected = True
            ' The user goes to the add-new row's N.
            Dim li As Integer = 0
            MoveTo(lGrid, li, "HasNotification")
            Do While lGrid.ActiveRow.IsDataRow
                li += 1
                MoveTo(lGrid, li, "HasNotification")
            Loop
            f.GetType().GetMethod("gridEmployeeProjectData_ClickCell", BindingFlags.Instance Or BindingFlags.NonPublic) _
                .Invoke(f, {lGrid, New ClickCellEventArgs(lGrid.ActiveRow.Cells("HasNotification"))})
            Assert.True(d.Saw("Please complete the entry prior to adding Notification"))
            Assert.False(d.Seen.Any(Function(s) s.Contains("Notification") AndAlso Not s.Contains("Please complete")))
            Assert.Equal(0, CInt(AllocateTests.Scalar("SELECT HasNotification FROM EmployeeProjectData WHERE LineID = ?", a)))
        End Using
    End Sub

    <Fact>
    Public Sub ProjectControlNewTwice_AddsTwoLinesWithTheIDsTyped()
        TestCompany.Open()
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E1', 'Eve', 'One', 'Active', 0), ('E2', 'Ed', 'Two', 'Active', 0)")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ProjectStatus) VALUES ('P1', 'One', 'Active')")
        Menu("mnuProjectControl")
        Dim lf As frmprojectCtrl = frmprojectCtrl.DefInstance(False)
        Using d As New Dialogs()
            For Each ls As String In {"E1", "E2"}
                Assert.True(ClickTool(lf, "kNew"))
                ' The keys go where New put them.
                Assert.True(lf.gridControl.PerformAction(UltraGridAction.EnterEditMode))
                Type(lf.gridControl, ls)
            Next
            Assert.True(ClickTool(lf, "kSave"))
            Assert.Empty(d.Seen)
            ' A line with E1 again is refused, and the line is not stored blank.
            Assert.True(ClickTool(lf, "kNew"))
            Assert.True(lf.gridControl.PerformAction(UltraGridAction.EnterEditMode))
            Type(lf.gridControl, "E1")
            Assert.True(ClickTool(lf, "kSave"))
            Assert.True(d.Saw("constrained to be unique"))
        End Using
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM ProjectControl WHERE ProjectID = 'P1' AND ControlType = 1 AND ControlID IN ('E1', 'E2')"))
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM ProjectControl"))
    End Sub

    ''' <summary>Make Deposits on a new company with bank account 1010, income account 40000 and, when asked, a $100 payment received.</summary>
    Private Shared Function Deposits(Optional ByVal pbPayment As Boolean = False) As frmAPDeposits
        TestCompany.Open()
        gb_NonMdi = True
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1010', 2, 'Checking', 0, 0), ('40000', 8, 'Fees', 0, 0)")
        If pbPayment Then
            Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Acme', 'Active')")
            Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef, IsLegacy) VALUES ('1', 'C1', ?, 100, '1', 'CHK-11', 0)", Today)
        End If
        Dim f As New frmAPDeposits
        f.Show()
        Application.DoEvents()
        f.cmbBankAccount.SelectedRow = f.cmbBankAccount.Rows.First(Function(r) CStr(r.Cells("AccountID").Value) = "1010")
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub DepositLineThenMemo_TheMemoTakesTheKeysAndTheTotalCountsTheLine()
        Using d As New Dialogs(), f As frmAPDeposits = Deposits()
            Dim lGrid As UltraGrid = f.gridUnDepositedPayments
            f.Activate()
            lGrid.Focus()
            MoveTo(lGrid, 0, "PayAmt")
            View(lGrid).BeginEdit(True)
            Type(lGrid, "25")
            ' The user clicks the memo.
            f.txtMemo.Select()
            WaitFor(Function() f.txtMemo.Focused)
            Assert.True(f.txtMemo.Focused)
            lGrid.ActiveRow.Cells("FromAccount").Value = "40000"
            ' ... and goes on to the next line.
            MoveTo(lGrid, 0, "PayAmt")
            Assert.Equal(25D, CDec(f.lblDepositTotal.Text))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PreviousDepositsLine_ItsSelectCanNotBeUnticked()
        Using d As New Dialogs(), f As frmAPDeposits = Deposits(True)
            Dim lGrid As UltraGrid = f.gridUnDepositedPayments
            For Each ls As String In {"kSelectAll", "kApply"}
                f.GetType().GetMethod("TB_ToolClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
                    .Invoke(f, {f.TB, New ToolClickEventArgs(f.TB.Tools(ls), Nothing)})
            Next
            f.fp_EditDeposit()
            Application.DoEvents()
            Dim lr As UltraGridRow = lGrid.Rows.First(Function(r) r.Cells("DepositDetailTransactionID").Value.ToString <> "")
            Dim lv As DataGridView = View(lGrid)
            Dim li As Integer = Enumerable.Range(0, lv.RowCount).First(Function(i) CStr(lv(lv.Columns("PayAmt").Index, i).Value & "") = "100")
            Dim lc As Integer = lv.Columns("SEL").Index
            ' The user clicks the line's check box, where the view's current cell may already be.
            lGrid.ActiveRow = lr
            For Each lm As String In {"OnCellMouseDown", "OnCellContentClick", "OnCellMouseUp"}
                Dim lo As Object = If(lm = "OnCellContentClick", CObj(New DataGridViewCellEventArgs(lc, li)),
                    New DataGridViewCellMouseEventArgs(lc, li, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
                GetType(DataGridView).GetMethod(lm, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {lo})
            Next
            lGrid.UpdateData()
            Assert.Equal(1, CInt(lr.Cells("SEL").Value))
            Assert.True(CBool(lv(lc, li).EditedFormattedValue))
            Assert.Equal(100D, CDec(f.lblDepositTotal.Text))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gb_NonMdi = False
        Using d As New Dialogs()
            CloseWindows()
        End Using
    End Sub

End Class
