' Drives the program's dialogs through their own toolbar handlers and checks both the messages
' they show and the rows they leave in the company database. Each test opens a fresh company with
' TestCompany.Open, seeds rows with gf_ExecuteQuery, and runs the screens inside a Dialogs scope;
' the tests read back the messages it saw through Saw and Seen, and its Answer callback can set
' how a shown form closes. Click raises a tool's click only after asserting that the tool is
' enabled. When a screen opens a modal child, a Timer polls Application.OpenForms and acts once
' that child is visible, because the click that opened it does not return until it closes.
' AddTimeRecords supplies the P1, ACT1 and E1 records that OpenPanel's timers use.
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars
Imports LanteVo

''' <summary>
''' The jobs of the general dialog (frmGenDialog), the timer control panel, the floating memo, the
''' notification list, the project clone options, the client merge and the update notice, each
''' driven through the screens' own handlers as the user drives them.
''' </summary>
Public Class DialogJobsTests

    ''' <summary>Clicks a toolbar tool as the user does (an enabled tool raises the manager's ToolClick).</summary>
    Friend Shared Sub Click(ByVal pTB As UltraToolbarsManager, ByVal psKey As String)
        ' The tool is looked up by key, and a disabled tool fails the assertion rather than
        ' silently doing nothing.
        Dim lTool As ToolBase = pTB.Tools(psKey)
        Assert.True(lTool.SharedProps.Enabled, psKey & " is disabled")
        ' OnToolClick is non-public on UltraToolbarsManager, so reflection calls it to raise
        ' ToolClick with the tool just as a real click would.
        GetType(UltraToolbarsManager).GetMethod("OnToolClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pTB, New Object() {lTool})
    End Sub

    Private Shared Function Scalar(ByVal psSql As String) As String
        ' Returns the first column of the first row as a string, run on the global connection
        ' cnGlobal.
        Return gf_ExecuteQueryScalar(psSql, cnGlobal, False)
    End Function

    ''' <summary>Answers Yes in a message box that asks.</summary>
    Friend Shared Sub Yes(ByVal pf As Form)
        ' Used as a Dialogs.Answer callback, so a shown question closes as if Yes were pressed.
        pf.DialogResult = DialogResult.Yes
    End Sub

    Friend Shared Sub AddTimeRecords()
        gf_ExecuteQuery("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E1', 'Ann', 'Lee', 'Active', 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E2', 'Bob', 'Ray', 'Active', 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'One Ltd', 'Active')", cnGlobal)
        ' The three budget-only flags on P1 are 0, so any employee or activity can book time to it
        ' until a test turns them on.
        gf_ExecuteQuery("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectStatus, ProjectControlOff, TEMemoRequired, Use_ACfromBudgetOnly, Use_EmpfromBudgetOnly) VALUES ('P1', 'First', 'C1', 'Active', -1, 0, 0, 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable, IsInActive) VALUES ('ACT1', 'Work', -1, 0)", cnGlobal)
    End Sub

#Region "frmGenDialog"

    <Fact>
    Public Sub CustomList_IsThereWhenReopened_AndASecondOfTheSameNameIsRefused()
        TestCompany.Open()
        Using lDialogs As New Dialogs()
            Using lf As New frmGenDialog(frmGenDialog.DlgType.CustomList)
                lf.Show()
                Click(lf.TB, "kNew")
                lf.utxtListName.Text = "Colors"
                ' The list name is saved before the detail row is added; Update returning True
                ' means the item row was accepted.
                Click(lf.TB, "kSave")
                Dim lRow = lf.gridCustomListDetail.DisplayLayout.Bands(0).AddNew()
                lRow.Cells("Description").Value = "Red"
                Assert.True(lRow.Update())
            End Using
            ' The join confirms that Red is stored under the Colors list.
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM CustomddListDetail INNER JOIN CustomddList ON CustomddListDetail.ListID = CustomddList.ListID WHERE ListName = 'Colors' AND Description = 'Red'"))
            Using lf As New frmGenDialog(frmGenDialog.DlgType.CustomList)
                lf.Show()
                Assert.Equal(1, lf.cmbddList.Rows.Count)
                Assert.Equal("Colors", lf.cmbddList.Rows(0).Cells("ListName").Value)
                Click(lf.TB, "kNew")
                ' The second name differs only in case, yet it is refused and the list count stays
                ' at 1, so the name check ignores case.
                lf.utxtListName.Text = "colors"
                Click(lf.TB, "kSave")
            End Using
            Assert.True(lDialogs.Saw("The list name already exists."))
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM CustomddList"))
        End Using
    End Sub

    <Fact>
    Public Sub CustomList_ItemOfTheSameTextIsRefused()
        TestCompany.Open()
        Using lDialogs As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.CustomList)
            lf.Show()
            Click(lf.TB, "kNew")
            lf.utxtListName.Text = "Sizes"
            Click(lf.TB, "kSave")
            ' The second item differs from the first only in case; it is refused with a message
            ' and only one detail row is stored.
            For Each ls As String In {"Small", "small"}
                Dim lRow = lf.gridCustomListDetail.DisplayLayout.Bands(0).AddNew()
                lRow.Cells("Description").Value = ls
                lRow.Update()
            Next
            Assert.True(lDialogs.Saw("The list item already exists."))
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM CustomddListDetail"))
        End Using
    End Sub

    ''' <summary>
    ''' Fills the three password fields, clicks OK and returns how the dialog closed; pbChange
    ''' switches between setting a password and checking one.
    ''' </summary>
    Private Shared Function DCAA(ByVal pbChange As Boolean, ByVal psCurrent As String, ByVal psNew As String, ByVal psVerify As String) As DialogResult
        Using lf As New frmGenDialog(frmGenDialog.DlgType.DCAAPassword)
            lf.fb_DCAAPasswordChange = pbChange
            lf.Show()
            lf.txtCurrentPwd.Text = psCurrent
            lf.txtNewPwd.Text = psNew
            lf.txtNewPwdVerify.Text = psVerify
            Click(lf.TB, "kOK")
            Return lf.DialogResult
        End Using
    End Function

    <Fact>
    Public Sub DCAAPassword_SetIsStoredEncodedAndVerifies()
        TestCompany.Open()
        Using lDialogs As New Dialogs()
            DCAA(True, "", "s3cret", "s3cret")
            Assert.True(lDialogs.Saw("Password set."))
            ' The stored setting is neither empty nor the typed text, so the password is not kept
            ' as entered.
            Dim ls_Stored As String = gf_GetSettings("GENERAL", "DCAAPASSWORD", "String", "")
            Assert.NotEqual("", ls_Stored)
            Assert.NotEqual("s3cret", ls_Stored)
            ' In checking mode, the right password closes with OK and a wrong one does not.
            Assert.Equal(DialogResult.OK, DCAA(False, "s3cret", "", ""))
            Assert.NotEqual(DialogResult.OK, DCAA(False, "wrong", "", ""))
            Assert.True(lDialogs.Saw("Invalid password."))
            DCAA(True, "wrong", "new1", "new1")
            Assert.True(lDialogs.Saw("Current password is invalid."))
            DCAA(True, "s3cret", "new1", "new2")
            Assert.True(lDialogs.Saw("Passwords do not match."))
            DCAA(True, "s3cret", "", "")
            Assert.True(lDialogs.Saw("Password cannot be blank."))
            ' None of the rejected changes above altered the stored value.
            Assert.Equal(ls_Stored, gf_GetSettings("GENERAL", "DCAAPASSWORD", "String", ""))
        End Using
    End Sub

    <Fact>
    Public Sub PaymentDetail_GoesIntoTheManualInvoice()
        TestCompany.Open()
        ' With a total of 500, a payment of 120.50 leaves a balance due of 500 - 120.50 = 379.50,
        ' and the paid-today field shows 120.50.
        frmManInv.DefInstance.lblTotal.Text = "500"
        Using lDialogs As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.PaymentDetail)
            lf.Show()
            lf.txtPayAmt.Text = "120.50"
            lf.cmbRef.Text = "CHK7"
            lf.cmbMemo.Text = "June"
            Click(lf.TB, "kOK")
        End Using
        With frmManInv.DefInstance
            Assert.Equal(379.5, CDbl(.lblBalDue.Text))
            Assert.Equal(120.5, CDbl(.mskPaidToday.Text))
            Assert.Equal("CHK7", .fs_PayRef)
            Assert.Equal("June", .fs_Pay_Memo)
        End With
        ' The default instance is disposed so that no later test reuses its labels.
        frmManInv.DefInstance.Dispose()
    End Sub

    <Fact>
    Public Sub AllocatePasteSpecial_FillsTheCallersArray()
        TestCompany.Open()
        ' la(10) has eleven slots, 0 to 10; the dialog writes the start value to slot 6 and the
        ' ticked memo box as "-1" to slot 9, and leaves slot 7 as Nothing.
        Dim la(10) As Object
        Using lf As New frmGenDialog(frmGenDialog.DlgType.AllocatePasteSpecial)
            lf.fp_SetArray(la)
            lf.Show()
            lf.txtAllocatePSIncStartDate.Text = "3"
            lf.chkMemo.Checked = True
            Click(lf.TB, "kOK")
            Assert.Equal(DialogResult.OK, lf.DialogResult)
        End Using
        Assert.Equal("3", la(6))
        Assert.Null(la(7))
        Assert.Equal("-1", la(9))
    End Sub

    <Fact>
    Public Sub AccountMerge_MovesTheAccountsUsesAndDeletesIt()
        TestCompany.Open()
        gf_ExecuteQuery("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive) VALUES ('4000', 7, 'Fees', 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive) VALUES ('4100', 7, 'Other fees', 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO Activity (ActivityID, ActivityDescription, IncomeAccountID) VALUES ('ACT1', 'Work', '4100')", cnGlobal)
        Using lDialogs As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.COA, "4100,7")
            lf.Show()
            ' Picked in the open list (of the other accounts of the type): the row is highlighted (active), then chosen.
            lf.cmbMergeAccountID.ActiveRow = lf.cmbMergeAccountID.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("AccountID").Value) = "4000")
            ' The merge list leaves out the account being merged, 4100, and offers only other
            ' accounts of its type.
            Assert.False(lf.cmbMergeAccountID.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Any(Function(r) CStr(r.Cells("AccountID").Value) = "4100"))
            lf.cmbMergeAccountID.Value = "4000"
            Click(lf.TB, "kOK")
        End Using
        ' After OK, 4100 is deleted and the activity that used it now points at 4000.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = '4100'"))
        Assert.Equal("4000", Scalar("SELECT IncomeAccountID FROM Activity WHERE ActivityID = 'ACT1'"))
    End Sub

    <Fact>
    Public Sub ToDoTimeEntry_WritesTheTimeEntry_AndAsksForTheEmployeeFirst()
        TestCompany.Open()
        AddTimeRecords()
        Using lDialogs As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.ToDoTE)
            lf.Show()
            lf.txtToDoTEHours.Text = "2"
            lf.txtToDoTEDescription.Text = "x"
            Click(lf.TB, "kOK")
            ' The first OK, given no employee, only asks for one and saves nothing.
            Assert.True(lDialogs.Saw("Please select " & gs_Employee_CusLabels(0) & " first."))
            lf.cmbToDoTEProjectID.Value = "P1"
            lf.cmbToDoTEEmployeeID.Value = "E1"
            lf.cmbToDoTEActivityID.Value = "ACT1"
            lf.txtToDoTEHours.Text = "2"
            ' The project takes time only from its budget's employees, here a group that E1 is not in.
            gf_ExecuteQuery("UPDATE Project SET BudgetID = 'B1', Use_EmpfromBudgetOnly = -1 WHERE ProjectID = 'P1'", cnGlobal)
            gf_ExecuteQuery("INSERT INTO BudgetActivity (LineID, BudgetID, EGID) VALUES ('" & Guid.NewGuid().ToString() & "', 'B1', 'G1')", cnGlobal)
            gf_ExecuteQuery("INSERT INTO EmployeeGroupDetail (EGID, EmployeeID) VALUES ('G1', 'E2')", cnGlobal)
            Click(lf.TB, "kOK")
            Assert.True(lDialogs.Saw("You are not allowed to record time against this"), String.Join("|", lDialogs.Seen))
            gf_ExecuteQuery("INSERT INTO EmployeeGroupDetail (EGID, EmployeeID) VALUES ('G1', 'E1')", cnGlobal)
            Click(lf.TB, "kOK")
            Assert.True(lDialogs.Saw(gs_TimeEntry_CusLabels(0) & " saved successfully."), String.Join("|", lDialogs.Seen))
            Assert.Equal(DialogResult.OK, lf.DialogResult)
        End Using
        ' Only the final OK saved, so exactly one entry of 2 hours exists for E1, P1 and ACT1.
        Assert.Equal(2.0, CDbl(Scalar("SELECT TEHours FROM TimeEntry WHERE EmployeeID = 'E1' AND ProjectID = 'P1' AND ActivityID = 'ACT1'")))
    End Sub

#End Region

#Region "frmTimerControl"

    ''' <summary>Opens the panel as mnuViewTimer does and n timers in it, each run for a second.</summary>
    Friend Shared Function OpenPanel(ByVal piTimers As Integer) As frmTimerControl
        Dim lPanel As New frmTimerControl()
        lPanel.Show()
        ' The panel is registered in gi_TimerControlObject before any timer opens, and each timer
        ' must open successfully.
        gi_TimerControlObject = lPanel
        For i As Integer = 1 To piTimers
            Assert.True(gf_OpenNewTimer(False, Nothing, True, "P1", "ACT1", "E1", "Task " & i))
        Next
        Dim ld As Date = Now.AddSeconds(1.2)
        ' The wait of about 1.2 seconds lets each timer hold more than a second, which the logging
        ' tests need for hours above 0.
        WaitFor(Function() Now > ld)
        Return lPanel
    End Function

    ''' <summary>Closes the panel, and with it the timers, dropping the time they still hold.</summary>
    Friend Shared Sub ClosePanel(ByVal pPanel As frmTimerControl, ByVal pDialogs As Dialogs)
        ' No is answered to every prompt raised on close, so the timers close without logging,
        ' leaving mdlMain.Forms empty and gi_TimerControlObject Nothing.
        pDialogs.Answer = Sub(f As Form) f.DialogResult = DialogResult.No
        pPanel.Close()
        Assert.Equal(0, mdlMain.Forms.Count)
        Assert.Null(gi_TimerControlObject)
    End Sub

    <Fact>
    Public Sub TimerPanel_ListsEachTimer_AndLogsTheActiveOneAsATimeEntry()
        TestCompany.Open()
        AddTimeRecords()
        Using lDialogs As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(2)
            Assert.Equal(2, mdlMain.Forms.Count)
            Assert.Equal(2, lPanel.gridTimer.Rows.Count)
            Assert.Equal("ON", lPanel.gridTimer.Rows(0).Cells("Status").Value)
            Assert.Equal("Task 1", lPanel.gridTimer.Rows(0).Cells("Description").Value)
            lPanel.gridTimer.Rows(0).Activate()
            ' Logging the active row writes a time entry for Task 1 and switches that timer OFF.
            Click(lPanel.TB, "kLog")
            Assert.True(lDialogs.Saw(gs_TimeEntry_CusLabels(0) & " saved successfully."), String.Join("|", lDialogs.Seen))
            Assert.Equal("OFF", lPanel.gridTimer.Rows(0).Cells("Status").Value)
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM TimeEntry WHERE TEDescription = 'Task 1' AND TEHours > 0"))
            ClosePanel(lPanel, lDialogs)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_LogAllLogsEveryTimer()
        TestCompany.Open()
        AddTimeRecords()
        Using lDialogs As New Dialogs()
            ' Yes answers each prompt, so Log All records both timers as entries.
            lDialogs.Answer = AddressOf Yes
            Dim lPanel As frmTimerControl = OpenPanel(2)
            Click(lPanel.TB, "kLogAll")
            Assert.True(lDialogs.Saw("Time entries recorded successfully!"), String.Join("|", lDialogs.Seen))
            Assert.Equal("2", Scalar("SELECT COUNT(*) FROM TimeEntry"))
            ClosePanel(lPanel, lDialogs)
        End Using
    End Sub

    <Fact>
    Public Sub TimerPanel_NewOpensATimer_AndLogWithoutARowSaysNothingSelected()
        TestCompany.Open()
        AddTimeRecords()
        Using lDialogs As New Dialogs()
            Dim lPanel As frmTimerControl = OpenPanel(0)
            ' With no timers there is no row, so Log reports that nothing is selected; New then
            ' adds one timer to both the grid and mdlMain.Forms.
            Click(lPanel.TB, "kLog")
            Assert.True(lDialogs.Saw(Global.LanteVo.My.Resources.MsgNothingSelected))
            Click(lPanel.TB, "kNew")
            Assert.Equal(1, lPanel.gridTimer.Rows.Count)
            Assert.Equal(1, mdlMain.Forms.Count)
            ClosePanel(lPanel, lDialogs)
        End Using
    End Sub

#End Region

    <Fact>
    Public Sub FloatingMemo_WritesTheClientsMemoBack()
        TestCompany.Open()
        gf_ExecuteQuery("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'One Ltd', 'Active')", cnGlobal)
        Using lDialogs As New Dialogs()
            Dim lClient As frmClient = frmClient.DefInstance
            lClient.Show()
            Click(lClient.TB, "kMemo")
            Dim lMemo As frmFloatingMemo = lClient.f_FloatingMemo
            lMemo.Activate()
            lMemo.txtMemo.Focus()
            ' The test waits until the memo box really has focus before typing into it.
            WaitFor(Function() lMemo.txtMemo.Focused)
            lMemo.txtMemo.Text = "hello"
            lMemo.Close()
            ' Closing the memo writes its text back to the client's memo field and clears
            ' f_FloatingMemo; saving the client then stores it.
            Assert.Null(lClient.f_FloatingMemo)
            Assert.Equal("hello", lClient.txtCliMemo.Text.Trim)
            Click(lClient.TB, "kSave")
            Assert.Contains("hello", Scalar("SELECT ClientMemo FROM Client WHERE ClientID = 'C1'"))
            lClient.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Notification_AddsAndRemovesWhoIsNotified()
        TestCompany.Open()
        AddTimeRecords()
        gf_ExecuteQuery("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E3', 'Cy', 'Moe', NULL, 0)", cnGlobal)
        ' The linked record ID is a GUID in braces.
        Dim ls_ID As String = "{" & Guid.NewGuid.ToString & "}"
        Using lDialogs As New Dialogs()
            lDialogs.Answer = AddressOf Yes
            Using lf As New frmNotification
                lf.CallingForm = "FRMALLOCATE"
                lf.EntryType = enuNotify.Task
                lf.LinkedRecordID = ls_ID
                lf.Show()
                ' Show Active Only unchecked lists everyone, E3 with no status too.
                lf.chkActive.Checked = False
                ' Sorting the IDs makes the comparison independent of the list's row order.
                Assert.Equal({"E1", "E2", "E3"}, CType(lf.cmbEmployee.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("EmployeeID"))).OrderBy(Function(x) x).ToArray())
                lf.chkActive.Checked = True
                Dim lRow = lf.grdNotification.DisplayLayout.Bands(0).AddNew()
                lRow.Cells("EmployeeID").Value = "E2"
                lRow.Cells("NotificationMethod").Value = 1
                Assert.True(lRow.Update())
                Assert.Equal(1, gf_GetCountofNotifications(ls_ID, lf.Name, enuNotify.Task))
                ' After the add, one notification is counted for the record and TotalNotifications
                ' reads -1; grid method 1 is stored as NotifyUpon 2.
                Assert.Equal(-1, lf.TotalNotifications)
                Assert.Equal("2", Scalar("SELECT NotifyUpon FROM NotificationMembers WHERE EmployeeID = 'E2'"))
                lf.grdNotification.Rows(0).Selected = True
                lf.grdNotification.DeleteSelectedRows()
                Assert.True(lDialogs.Saw("Are you sure you want to delete the selected Notifications?"))
                ' The delete is confirmed with Yes, after which TotalNotifications reads 0.
                Assert.Equal(0, lf.TotalNotifications)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ProjectClone_CopiesTheProjectWithTheTickedElements()
        TestCompany.Open()
        AddTimeRecords()
        gf_ExecuteQuery("UPDATE Project SET ProjectMemo = 'memo' WHERE ProjectID = 'P1'", cnGlobal)
        gf_ExecuteQuery("INSERT INTO ProjectControl (ProjectID, ControlType, ControlID) VALUES ('P1', 1, 'E1')", cnGlobal)
        Using lDialogs As New Dialogs(GetType(frmProjectCloneOptions))
            ' The callback fills the first TextBox on a shown form with P9 and closes it with OK;
            ' forms without a TextBox are left to close on their own.
            lDialogs.Answer = Sub(f As Form)
                                  Dim lText As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                                  If lText IsNot Nothing Then lText.Text = "P9" : f.DialogResult = DialogResult.OK
                              End Sub
            Dim lProject As frmProject = frmProject.DefInstance
            lProject.Show()
            ' kClone does not return while the options form is open, so this timer waits for it to
            ' be visible, stops itself, unticks project memos and clicks OK.
            Dim lTimer As New Timer With {.Interval = 100}
            AddHandler lTimer.Tick, Sub()
                                        Dim lOptions As frmProjectCloneOptions = Application.OpenForms.OfType(Of frmProjectCloneOptions)().FirstOrDefault()
                                        If lOptions Is Nothing OrElse Not lOptions.Visible Then Exit Sub
                                        lTimer.Stop()
                                        lOptions.chkProjectMemos.Checked = False
                                        Click(lOptions.TB, "kOK")
                                    End Sub
            lTimer.Start()
            Click(lProject.TB, "kClone")
            lTimer.Dispose()
            lProject.Close()
        End Using
        Assert.Equal("First", Scalar("SELECT ProjectName FROM Project WHERE ProjectID = 'P9'"))
        ' The clone keeps the project name and the project control row, but not the memo that was
        ' unticked.
        Assert.Equal("", Scalar("SELECT ProjectMemo FROM Project WHERE ProjectID = 'P9'"))
        Assert.Equal("E1", Scalar("SELECT ControlID FROM ProjectControl WHERE ProjectID = 'P9'"))
    End Sub

#Region "frmClientMerge"

    Private Shared Sub AddClients()
        For Each ls As String In {"C1", "C2", "C3"}
            ' C2 has a project, a group membership, to-do task 1 and a linked file, while C1 also
            ' has to-do task 1.
            gf_ExecuteQuery("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('" & ls & "', '" & ls & " Ltd', 'Active')", cnGlobal)
        Next
        gf_ExecuteQuery("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P2', 'Second', 'C2')", cnGlobal)
        gf_ExecuteQuery("INSERT INTO ClientGroupDetail (ClientID) VALUES ('C2')", cnGlobal)
        gf_ExecuteQuery("INSERT INTO ToDoTable (TaskNumber, LinkedRecordID, EntryType) VALUES (1, 'C1', 2)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO ToDoTable (TaskNumber, LinkedRecordID, EntryType) VALUES (1, 'C2', 2)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO LinkedFiles (LinkedRecordID, EntryType) VALUES ('C2', 4)", cnGlobal)
    End Sub

    ''' <summary>Selects the clients in the merge list, picks the target and clicks OK.</summary>
    Private Shared Sub Merge(ByVal pf As frmClientMerge, ByVal psInto As String, ByVal ParamArray pa_From() As String)
        For Each lRow In pf.gridClients.Rows
            ' Only the clients whose IDs are passed end up selected, and every other row is
            ' unselected.
            lRow.Selected = pa_From.Contains(CStr(lRow.Cells("ID").Value))
        Next
        pf.cmbMergeClient.Value = psInto
        Click(pf.TBMerge, "kOK")
    End Sub

    <Fact>
    Public Sub ClientMerge_FromTheClientScreen_MovesC2IntoC1()
        TestCompany.Open()
        AddClients()
        Using lDialogs As New Dialogs(GetType(frmClientMerge))
            lDialogs.Answer = AddressOf Yes
            Dim lClient As frmClient = frmClient.DefInstance
            lClient.Show()
            Dim lTimer As New Timer With {.Interval = 100}
            AddHandler lTimer.Tick, Sub()
                                        Dim lMerge As frmClientMerge = Application.OpenForms.OfType(Of frmClientMerge)().FirstOrDefault()
                                        If lMerge Is Nothing OrElse Not lMerge.Visible Then Exit Sub
                                        lTimer.Stop()
                                        Merge(lMerge, "C1", "C2")
                                    End Sub
            lTimer.Start()
            Click(lClient.TB, "kMerge")
            lTimer.Dispose()
            ' The client screen's table holds two clients after the merge.
            Assert.Equal(2, lClient.dsClient.Tables("Clients").Rows.Count)
            lClient.Close()
        End Using
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Client WHERE ClientID = 'C2'"))
        Assert.Equal("C1", Scalar("SELECT ClientID FROM Project WHERE ProjectID = 'P2'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM ClientGroupDetail"))
        ' C2's task 1 is renumbered after C1's task 1 when it moves, so the highest task number is
        ' 2.
        Assert.Equal("2", Scalar("SELECT MAX(TaskNumber) FROM ToDoTable WHERE LinkedRecordID = 'C1' AND EntryType = 2"))
        Assert.Equal("C1", Scalar("SELECT LinkedRecordID FROM LinkedFiles"))
    End Sub

    <Fact>
    Public Sub ClientMerge_RefusesNoSelection_NoTarget_AndAClientIntoItself()
        TestCompany.Open()
        AddClients()
        ' C2 and C3 get a PTLinkID so that the merge asks about each of them as a linked client.
        gf_ExecuteQuery("UPDATE Client SET PTLinkID = '" & Guid.NewGuid().ToString() & "' WHERE ClientID IN ('C2', 'C3')", cnGlobal)
        Using lDialogs As New Dialogs(), lf As New frmClientMerge
            lf.Show()
            Merge(lf, "C1")
            Assert.True(lDialogs.Saw("Please select at least one " & gs_Client_CusLabels(0) & "(s) to be Merged"))
            Merge(lf, "", "C2")
            Assert.True(lDialogs.Saw("Please select an existing " & gs_Client_CusLabels(0) & " from the list"))
            Merge(lf, "C1", "C1")
            Assert.True(lDialogs.Saw("You cannot Merge " & gs_Client_CusLabels(0) & ": C1 into itself."))
            ' No to each linked client leaves none to merge.
            lDialogs.Answer = Sub(f) f.DialogResult = DialogResult.No
            Merge(lf, "C1", "C2", "C3")
            Assert.True(lDialogs.Saw(": C3 is linked to an accounting software."), String.Join("|", lDialogs.Seen))
            ' Once both linked clients are refused, none are left to merge, so the last message is
            ' the one asking for a selection.
            Assert.EndsWith("Please select at least one " & gs_Client_CusLabels(0) & "(s) to be Merged", lDialogs.Seen.Last())
            Assert.False(lf.ClientsMerged)
        End Using
        Assert.Equal("3", Scalar("SELECT COUNT(*) FROM Client"))
    End Sub

#End Region

    <Fact>
    Public Sub Update_ShowsTheNoticeWithItsMessageAndLink()
        TestCompany.Open()
        Dim ls_Message As String = Nothing, lo_Link As Object = Nothing
        Using lServer As New Net.HttpListener, lDialogs As New Dialogs()
            ' Random.Next excludes its upper bound, so the port falls between 20000 and 59999.
            Dim ls_URL As String = "http://localhost:" & New Random().Next(20000, 60000) & "/notice.txt"
            lServer.Prefixes.Add(ls_URL.Replace("notice.txt", ""))
            lServer.Start()
            ' The background task answers one request with a body whose first line is the link and
            ' whose second line is the message.
            Threading.Tasks.Task.Run(Sub()
                                         Dim lc As Net.HttpListenerContext = lServer.GetContext()
                                         Dim lb() As Byte = Text.Encoding.UTF8.GetBytes("http://release.example/notes" & vbCrLf & "Version 2 is out.")
                                         lc.Response.OutputStream.Write(lb, 0, lb.Length)
                                         lc.Response.Close()
                                     End Sub)
            ff_WriteSettings("GENERAL", "UPDATEURL", ls_URL)
            lDialogs.Answer = Sub(f As Form)
                                  Dim lf As frmUpdate = TryCast(f, frmUpdate)
                                  If lf IsNot Nothing Then ls_Message = lf.txtMessage.Text : lo_Link = lf.lblLink.Tag
                              End Sub
            ' gp_GetUpdates reads the UPDATEURL setting, and the Answer callback captures the
            ' frmUpdate message text and the link's Tag before the notice closes.
            gp_GetUpdates(False)
        End Using
        Assert.Equal("Version 2 is out.", ls_Message)
        Assert.Equal("http://release.example/notes", lo_Link)
    End Sub

End Class
