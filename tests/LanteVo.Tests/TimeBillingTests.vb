' Every test gets its own empty company from TestCompany.Open in the constructor, since xUnit
' creates a new instance of the class for each test. The seed data, the TimeEntry class and the
' program's own forms all work on the global connection cnGlobal. Forms are driven by setting
' their controls and calling their handlers directly: Click raises toolbar tools, and reflection
' reaches non-public methods. Dialogs scopes record and answer the message boxes and dialogs shown
' meanwhile. Queue renders the approvals tree as text, so approval state is compared as one
' string. Dispose closes cnGlobal after each test.
Imports System.Data.OleDb
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports LanteVo.BQTimeEntry

''' <summary>
''' Time and billing on a company made from the schema: a timer logged as a time entry, a to-do
''' turned into one, submitting time for approval and approving or rejecting it (the navigators'
''' queue), the time entry rules (rates, minimum hours, increment), and a manual invoice taking the
''' payment entered in the payment dialog.
''' </summary>
Public Class TimeBillingTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        ' E1's manager is E2, which decides whose approvals queue E1's submitted time reaches; E2
        ' has no manager, so his goes to the supervisor. The bill rates 100 and 80 apply only
        ' where no fee schedule rate does.
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpManager, EmpBillRate, Status) VALUES ('E1', 'Ann', 'Lee', 'E2', 100, 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, EmpBillRate, Status) VALUES ('E2', 'Bob', 'Ray', 80, 'Active')")
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Acme')")
        ' Only P1 carries a fee schedule (FS1); time on P2 falls back to the employee's own bill
        ' rate, so E1 on P2 is billed at 100.
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, FSID, ProjectStatus) VALUES ('P1', 'Alpha Building', 'C1', 'FS1', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P2', 'Beta Bridge', 'C1')")
        ' -1 is Jet's True: A1 is billable and A2 is not. Both have a 0.5 hour minimum, but by
        ' default the minimum is only enforced on billable time.
        Exec("INSERT INTO Activity (ActivityID, ActivityBillable, AC_MinHours) VALUES ('A1', -1, 0.5)")
        Exec("INSERT INTO Activity (ActivityID, ActivityBillable, AC_MinHours) VALUES ('A2', 0, 0.5)")
        Exec("INSERT INTO FeeSchedule (FSID, FSName) VALUES ('FS1', 'Standard')")
        ' An FS1 row with an activity and no employee: every employee's rate for A1 on P1 unless a
        ' row naming the employee as well exists.
        Exec("INSERT INTO FeeScheduleDetail (FSID, ActivityID, Rate) VALUES ('FS1', 'A1', 150)")
    End Sub

    Private Shared Function Query(ByVal ps_Sql As String) As DataTable
        Return gf_GetDataTable(ps_Sql, cnGlobal)
    End Function

    ''' <summary>Raises a screen's tool click handler as a click on the tool does.</summary>
    Private Shared Sub Click(ByVal po_Form As Object, ByVal ps_Handler As String, ByVal po_TB As UltraToolbarsManager, ByVal ps_Key As String)
        ' GetMethod also searches non-public instance methods, because form handlers are usually
        ' private. An unknown handler name makes GetMethod return Nothing, so Invoke fails with
        ' NullReferenceException. An unknown key fails in the Tools lookup.
        po_Form.GetType().GetMethod(ps_Handler, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(po_Form, {po_TB, New ToolClickEventArgs(po_TB.Tools(ps_Key), Nothing)})
    End Sub

    ''' <summary>A time entry as the to-do conversion builds one.</summary>
    Private Shared Function Entry(ByVal ps_Emp As String, ByVal ps_Proj As String, ByVal ps_AC As String, ByVal pd_Hours As Double) As TimeEntry
        ' The type is MSAccess because the test company is a Jet file. Rows(0) throws if the
        ' activity ID does not exist.
        Dim te As New TimeEntry(cnGlobal, DataBaseType.MSAccess)
        te.EmployeeTable = Query("SELECT * FROM Employee WHERE EmployeeID='" & ps_Emp & "'")
        te.ProjectTable = Query("SELECT * FROM Project WHERE ProjectID='" & ps_Proj & "'")
        te.ActivityTable = Query("SELECT * FROM Activity WHERE ActivityID='" & ps_AC & "'")
        te.Billable = CInt(te.ActivityTable.Rows(0)("ActivityBillable"))
        ' Both hour fields start at the requested value. InsertTimeEntry then rounds aHours up to
        ' the 0.25 increment and may raise TEHours to the activity minimum. For example, 0.1 hours
        ' on A1 is saved as aHours 0.25 and TEHours 0.5.
        te.aHours = pd_Hours
        te.TEHours = pd_Hours
        te.MinimumTimeIncrement = 0.25D
        Return te
    End Function

    ''' <summary>The approvals tree of the role navigator as the given user sees it.</summary>
    Private Shared Function Queue(ByVal ps_User As String) As String
        ' The navigator builds its tree for gs_UserID, so the user is swapped in, and Finally
        ' restores it even if the form throws. The result looks like "Submitted Time(Ann Lee,Bob
        ' Ray)"; it is an empty string when the tree has no nodes.
        Dim ls_Was As String = gs_UserID
        gs_UserID = ps_User
        Try
            Using lf As New frmNavRole()
                lf.fp_FillTreeNode()
                Return String.Join(";", lf.TN1.Nodes.Cast(Of UltraTreeNode)().Select(Function(n) n.Text & "(" & String.Join(",", n.Nodes.Cast(Of UltraTreeNode)().Select(Function(c) c.Text)) & ")"))
            End Using
        Finally
            gs_UserID = ls_Was
        End Try
    End Function

    <Fact>
    Public Sub Timer_StartedAndStopped_IsLoggedAsATimeEntryTheTimeCardShows()
        Dim lf As New frmTimer(False, Nothing)
        lf.Show()
        lf.cmbEmp.Value = "E1" : lf.cmbProj.Value = "P1" : lf.cmbAC.Value = "A1" : lf.txtDesc.Text = "Drawings"
        lf.cmdStart_Click()
        ' Sleeping 1.2 seconds makes sure the stopped timer shows at least one whole second, so
        ' the display reads 00:00:01 rather than zero.
        Threading.Thread.Sleep(1200)
        lf.cmdStop_Click()
        Assert.Equal("00:00:01", lf.pnlTime.Text)
        ' Logging adds the entry and resets the timer display to zero, which is why pnlTime is
        ' checked on both sides of this call.
        lf.cmdLog_Click(False, True)
        Assert.True(lf.fb_TEAdded)
        Assert.Equal("00:00:00", lf.pnlTime.Text)
        lf.Close()

        With frmTimeCard.DefInstance
            .cmbEmp.Value = "E1"
            .cmdRefresh_Click()
            Assert.Equal(1, .gridTE.Rows.Count)
            ' One second of billable time: the activity's minimum, at the project's fee schedule rate.
            Assert.Equal(0.5, CDbl(.gridTE.Rows(0).Cells("TEHours").Value))
            Assert.Equal(150D, CDec(.gridTE.Rows(0).Cells("TEBillRate").Value))
            Assert.Equal("Drawings", .gridTE.Rows(0).Cells("TEDescription").Value)
            .Close()
        End With
    End Sub

    <Fact>
    Public Sub UnsavedTimerOfAnEarlierSession_ReopensAtStartUpWithItsTime()
        ' A user of this test alone: the registry is shared with every other run on the machine.
        gs_UserID = "T" & Guid.NewGuid.ToString("N")
        Dim ls_Key As String = "SOFTWARE\BRINOMEX\BQ2013\frmTimer\" & gs_UserID
        Dim ls_Old As String = Guid.NewGuid.ToString & "_1"
        ' The subkey is named as a GUID plus "_1", and every value is written as a string. Seconds
        ' "75" must come back as 00:01:15.
        Using lo_Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ls_Key & "\" & ls_Old)
            lo_Key.SetValue("EmployeeID", "E2") : lo_Key.SetValue("ProjectID", "P2") : lo_Key.SetValue("ActivityID", "A2")
            lo_Key.SetValue("Description", "Filing") : lo_Key.SetValue("Seconds", "75")
        End Using
        Dim lf_Main As frmMain = frmMain.DefInstance
        Try
            lf_Main.Show()
            ' The startup check is run inside a Dialogs scope, so any prompt it shows is answered
            ' instead of blocking the test.
            Using New Dialogs()
                gp_CheckUnsavedTimersAtStartup(True)
            End Using
            ' Single fails if the check reopened no timer or more than one.
            Dim lf As frmTimer = Application.OpenForms.OfType(Of frmTimer)().Single()
            Assert.Equal("E2", lf.cmbEmp.Value)
            Assert.Equal("Filing", lf.txtDesc.Text)
            Assert.Equal("00:01:15", lf.pnlTime.Text)
            ' It is now a timer of this session: the earlier session's key is gone.
            Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ls_Key & "\" & ls_Old))
        Finally
            ' Closing the timer control closes its timers, their time dropped.
            Using New Dialogs() With {.Answer = Sub(f) f.DialogResult = DialogResult.No}
                If gi_TimerControlObject IsNot Nothing Then CType(gi_TimerControlObject, Form).Close()
            End Using
            Assert.Equal(0, mdlMain.Forms.Count)
            ' Passing False means cleanup does not throw if the key is already gone.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(ls_Key, False)
            lf_Main.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub ToDo_TurnedIntoATimeEntry_AppearsInTheTimeCardWithItsHoursAndRate()
        Using lo_Seen As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.ToDoTE)
            lf.cmbToDoTEProjectID.Value = "P1"
            lf.cmbToDoTEEmployeeID.Value = "E1"
            lf.cmbToDoTEActivityID.Value = "A1"
            ' With the 0.25 increment, 1.1 hours is rounded up to 1.25. The A1 rate of 150 comes
            ' from P1's fee schedule.
            lf.txtToDoTEHours.Text = "1.1"
            lf.txtToDoTEDescription.Text = "Call the client"
            Click(lf, "TB_ToolClick", lf.TB, "kOK")
            ' On failure, the message lists every dialog text the scope saw, joined with "/".
            Assert.True(lo_Seen.Saw("Time Entry saved successfully."), String.Join("/", lo_Seen.Seen))
        End Using
        With frmTimeCard.DefInstance
            .cmbEmp.Value = "E1"
            .cmdRefresh_Click()
            Assert.Equal(1, .gridTE.Rows.Count)
            Assert.Equal(1.25, CDbl(.gridTE.Rows(0).Cells("TEHours").Value))
            Assert.Equal(150D, CDec(.gridTE.Rows(0).Cells("TEBillRate").Value))
            .Close()
        End With
    End Sub

    <Fact>
    Public Sub SubmittingTime_FromTheNavigatorsLink_SendsItToTheApproversQueue()
        Assert.True(Entry("E1", "P1", "A1", 2).InsertTimeEntry())
        Assert.True(Entry("E1", "P2", "A2", 1).InsertTimeEntry())
        Assert.True(Entry("E2", "P2", "A2", 3).InsertTimeEntry())
        ' The three entries are inserted unsubmitted, so no one's queue has anything yet.
        Assert.Equal("", Queue("SUPERVISOR"))

        For Each ls_User As String In {"E1", "E2"}
            gs_UserID = ls_User
            Using lo_Seen As New Dialogs(), lf_Nav As New frmNavRole()
                ' fp_SubmitApprove is non-public and takes the link's text. Each user submits only
                ' his own time: E1 submits two entries and E2 one.
                lf_Nav.GetType().GetMethod("fp_SubmitApprove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lf_Nav, {"Submit Time"})
                Assert.True(lo_Seen.Saw("submitted for approval"))
                frmTimeCard.DefInstance.Close()
            End Using
        Next
        ' Ann's manager is Bob; Bob has none, so his time goes to the supervisor, who sees all.
        Assert.Equal("Submitted Time(Ann Lee)", Queue("E2"))
        Assert.Equal("Submitted Time(Ann Lee,Bob Ray)", Queue("SUPERVISOR"))
        ' All three entries now carry ApprovalStatus 1, the same value the approval test gives its
        ' entries to put them in the queue.
        Assert.Equal(3, Query("SELECT * FROM TimeEntry WHERE ApprovalStatus = 1").Rows.Count)
    End Sub

    <Fact>
    Public Sub ApprovingAndRejecting_InTheReviewer_TakeTheEntriesOutOfTheQueue()
        For Each te As TimeEntry In {Entry("E1", "P1", "A1", 2), Entry("E2", "P2", "A2", 3)}
            ' Setting status 1 before inserting places the entries straight in the queue, without
            ' going through submission.
            te.ApprovalStatus = 1
            Assert.True(te.InsertTimeEntry())
        Next
        Assert.Equal("Submitted Time(Ann Lee,Bob Ray)", Queue("SUPERVISOR"))

        Using lf As New frmReviewer()
            ' The connection is set before Show, because the grid is already filled by the time
            ' Show returns.
            lf.myConn = cnGlobal
            lf.Show()
            Assert.Equal(2, lf.gridReview.Rows.Count)
            lf.gridReview.ActiveRow = lf.gridReview.Rows(0)
            ' Approving removes the active row from the grid. The final check shows that row 0 was
            ' E1's entry (status 2), and the rejected one was E2's (status 4).
            Click(lf, "TB_ToolClick", lf.TB, "kApprove")
            Assert.Equal(1, lf.gridReview.Rows.Count)
            lf.gridReview.ActiveRow = lf.gridReview.Rows(0)
            Click(lf, "TB_ToolClick", lf.TB, "kReject")
            Assert.Equal(0, lf.gridReview.Rows.Count)
        End Using
        Assert.Equal("", Queue("SUPERVISOR"))
        Assert.Equal("E1=2;E2=4", String.Join(";", Query("SELECT EmployeeID, ApprovalStatus FROM TimeEntry ORDER BY EmployeeID").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "=" & r(1))))
        ' Each decision goes back to the employee.
        Assert.Equal("2>E1;4>E2", String.Join(";", Query("SELECT WorkFlowAction, SentTo FROM WorkFlow WHERE WorkFlowAction <> 1 ORDER BY WorkFlowAction").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ">" & r(1))))
    End Sub

    <Fact>
    Public Sub TimeEntryRules_RateFromTheFeeSchedule_MinimumHoursForBillableTime_HoursRoundedUpToTheIncrement()
        ' More specific rates: E2 on A1 at 175, and E2 on any activity at 120.
        Exec("INSERT INTO FeeScheduleDetail (FSID, ActivityID, EmployeeID, Rate) VALUES ('FS1', 'A1', 'E2', 175)")
        Exec("INSERT INTO FeeScheduleDetail (FSID, EmployeeID, Rate) VALUES ('FS1', 'E2', 120)")
        Dim la As New List(Of String)
        ' Traced: E1/P1/A1 0.1 becomes 0.25 actual and the 0.5 minimum billed, at FS1's A1 rate of
        ' 150. E2/P1/A1 0.6 becomes 0.75 at 175. E2/P1/A2 0.1 becomes 0.25 with no minimum, at
        ' E2's 120. E1/P2/A1 1.1 becomes 1.25 at E1's own 100.
        For Each te As TimeEntry In {Entry("E1", "P1", "A1", 0.1), Entry("E2", "P1", "A1", 0.6), Entry("E2", "P1", "A2", 0.1), Entry("E1", "P2", "A1", 1.1)}
            Assert.True(te.InsertTimeEntry(), te.ReturnMessage)
            la.Add(te.TEHours & "/" & te.aHours & "@" & CDbl(te.BillRate))
        Next
        ' Activity rate; activity and employee rate; employee rate (A2 is not billable: no minimum);
        ' no fee schedule: the employee's own rate.
        Assert.Equal({"0.5/0.25@150", "0.75/0.75@175", "0.25/0.25@120", "1.25/1.25@100"}, la)

        Dim te2 As TimeEntry = Entry("E1", "P2", "A2", 0.1)
        ' "False" enforces the minimum on non-billable A2 as well, giving 0.5 billed.
        ' ApplyTimeIncrToBHrsOnly leaves the actual hours unrounded at 0.1.
        te2.EvaluateTEBillableOnly = "False"
        te2.ApplyTimeIncrToBHrsOnly = True
        Assert.True(te2.InsertTimeEntry())
        Assert.Equal("0.5/0.1", te2.TEHours & "/" & te2.aHours)
        ' Only E2's A1 entry on P1 has the 175 rate, so this checks that the project's name is
        ' saved on the time entry.
        Assert.Equal("Alpha Building", Query("SELECT ProjectName FROM TimeEntry WHERE TEBillRate = 175").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub PaymentDetails_EnteredInTheDialog_ArriveInTheManualInvoice_AndAreSavedWithIt()
        Assert.True(Entry("E1", "P1", "A1", 2).InsertTimeEntry())
        Dim ls_Offered As String = ""
        Using lo_Seen As New Dialogs()
            ' The callback answers the two dialogs the invoice opens. In the time picker it
            ' selects every entry and confirms. In the payment dialog it records the amount
            ' offered, then enters a payment of 100 and its details.
            lo_Seen.Answer = Sub(f)
                                 If TypeOf f Is frmMITD Then
                                     Click(f, "tbrMITD_ToolClick", CType(f, frmMITD).tbrMITD, "kSelAll")
                                     Click(f, "tbrMITD_ToolClick", CType(f, frmMITD).tbrMITD, "kOK")
                                 ElseIf TypeOf f Is frmGenDialog Then
                                     With CType(f, frmGenDialog)
                                         ls_Offered = .txtPayAmt.Text
                                         .txtPayAmt.Text = "100"
                                         .cmbMethod.Text = "Cash"
                                         .cmbRef.Text = "R-7"
                                         .cmbMemo.Text = "Part payment"
                                         .txtCliNotes.Text = "Thank you"
                                         Click(f, "TB_ToolClick", .TB, "kOK")
                                     End With
                                 End If
                             End Sub
            With frmManInv.DefInstance
                .cmbProject.Value = "P1"
                Click(frmManInv.DefInstance, "PopUpMI_ToolClick", .PopUpMI, "kAddTime")
                ' The one entry, 2 hours at 150, totals 300.
                Assert.Equal("300.00", .lblTotal.Text)
                Click(frmManInv.DefInstance, "PopUpMI_ToolClick", .PopUpMI, "kPayment")
                ' The payment dialog offers the full balance, 300. Paying 100 of it leaves 200
                ' due.
                Assert.Equal(300D, CDec(ls_Offered))
                Assert.Equal(100D, CDec(.mskPaidToday.Text))
                Assert.Equal(200D, CDec(.lblBalDue.Text))
                Assert.Equal("R-7|Part payment|Thank you|Cash", .fs_PayRef & "|" & .fs_Pay_Memo & "|" & .fs_PayCliNote & "|" & .fs_payethod)
                Click(frmManInv.DefInstance, "PopUpMI_ToolClick", .PopUpMI, "kSave")
                .Close()
            End With
            Assert.True(lo_Seen.Saw("Invoice 1 saved."))
        End Using
        Dim lo_Pay As DataRow = Query("SELECT * FROM Payment").Rows(0)
        ' The payment method entered as "Cash" is stored as the number 2.
        Assert.Equal("C1|100|2|R-7|Part payment|Thank you", String.Join("|", {lo_Pay("ClientID"), CDbl(lo_Pay("PayAmt")), lo_Pay("PayMethod"), lo_Pay("PayRef"), lo_Pay("PayMemo"), lo_Pay("PayCliNote")}))
        ' The invoice, and the payment applied to it.
        Assert.Equal("1|300|0|;1|0|100|" & lo_Pay("PayID"), String.Join(";", Query("SELECT * FROM TransactionTable ORDER BY TransactionInvBillAmt DESC").Rows.Cast(Of DataRow)().Select(
            Function(r) String.Join("|", {r("TransactionInvNum"), CDbl(r("TransactionInvBillAmt")), Val(r("TransactionManInvPaidToday") & ""), r("PayID")}))))
        ' Every time entry now has a TransactionID, so the invoiced time is marked as billed.
        Assert.Equal(0, Query("SELECT * FROM TimeEntry WHERE TransactionID IS NULL").Rows.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
