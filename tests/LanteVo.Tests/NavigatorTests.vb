' The constructor seeds two employees, two projects and four time entries through Submit, which
' writes each TimeEntry and a WorkFlow submission row linked by the GUID it returns. The fourth
' entry then gets a later approval row. The tree tests fill both navigators and compare them node
' for node through Dump. Other tests open an item in the Time Card, read the messages grid, and
' invoke the company navigator's private security step with chosen permissions. Dispose closes the
' connection that each test's constructor opened.
Imports System.Linq
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The navigators' workflow panel on a company file made from the schema: time entries submitted
''' for approval (their newest WorkFlow step a submission sent to the user), the approvals tree
''' both navigators build from them, opening an item, and the messages sent to the user.
''' </summary>
Public Class NavigatorTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName) VALUES ('E1', 'Ann', 'Lee')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName) VALUES ('E2', 'Bob', 'Ray')")
        Exec("INSERT INTO Project (ProjectID, ProjectName) VALUES ('P1', 'Alpha Building')")
        Exec("INSERT INTO Project (ProjectID, ProjectName) VALUES ('P2', 'Beta Bridge')")
        ' The arguments are employee, project, project name, hours, day offset from today and
        ' recipient; this 3.5-hour entry dated two days ago is the one the double-click test
        ' opens.
        Submit("E2", "P1", "Alpha Building", 3.5, -2, "SUPERVISOR")
        Submit("E2", "P2", "Beta Bridge", 2, -1, "SUPERVISOR")
        Submit("E1", "P1", "Alpha Building", 1.25, -3, "E2")
        ' Approved after it was submitted: its newest step is no submission.
        Dim lg As Guid = Submit("E1", "P2", "Beta Bridge", 4, -4, "SUPERVISOR")
        ' The approval row is stamped one minute after the submission, and that later stamp is
        ' what makes it the entry's newest step.
        Exec("INSERT INTO WorkFlow (LinkedRecordID, EntryType, WorkFlowType, WorkFlowAction, SentTo, LastUpdated) VALUES (?, 8, 'Time', 2, 'SUPERVISOR', ?)", lg.ToString(), Now.AddMinutes(1))
    End Sub

    Private Shared Function Submit(ByVal ps_Emp As String, ByVal ps_Proj As String, ByVal ps_Name As String, ByVal pd_Hours As Double, ByVal pi_Days As Integer, ByVal ps_To As String) As Guid
        Dim lg As Guid = Guid.NewGuid()
        ' ApprovalStatus is 1 and the GUID is bound as TEID, while the WorkFlow row stores that
        ' GUID as text in LinkedRecordID.
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ProjectName, TEDate, TEHours, ApprovalStatus) VALUES (?, ?, ?, ?, ?, ?, 1)", lg, ps_Emp, ps_Proj, ps_Name, Date.Today.AddDays(pi_Days), pd_Hours)
        Exec("INSERT INTO WorkFlow (LinkedRecordID, EntryType, WorkFlowType, WorkFlowAction, SentTo, LastUpdated) VALUES (?, 8, 'Time', 1, ?, ?)", lg.ToString(), ps_To, Now)
        Return lg
    End Function

    ''' <summary>The tree as "key=text" of each node, depth first; with pb_Keys False only the texts.</summary>
    Private Shared Function Dump(ByVal po_Nodes As TreeNodesCollection, Optional ByVal pb_Keys As Boolean = True) As String
        ' Recurses into child nodes and wraps them in parentheses after their parent, so a
        ' one-level tree gives "Submitted Time(Ann Lee(Alpha Building [1.25]))".
        Return String.Join(";", po_Nodes.Select(Function(n) If(pb_Keys, n.Key & "=", "") & n.Text & If(n.Nodes.Count > 0, "(" & Dump(n.Nodes, pb_Keys) & ")", "")))
    End Function

    <Fact>
    Public Sub ApprovalTree_GroupsSubmittedTimeByEmployeeOrProjectAsTheCheckBoxSays_InBothNavigators()
        Using lf_Role As New frmNavRole(), lf_Co As New frmNavCompany()
            lf_Role.fp_FillTreeNode()
            lf_Co.fp_FillTreeNode()
            ' Three entries appear and the 4-hour entry is left out, because its newest step is
            ' the approval; Ann Lee's entry appears even though it was sent to E2.
            Assert.Equal("Submitted Time(Ann Lee(Alpha Building [1.25]);Bob Ray(Alpha Building [3.5];Beta Bridge [2]))", Dump(lf_Role.TN1.Nodes, False))
            ' Keys are compared as well, so the two navigators must build the same node keys, not
            ' only the same texts.
            Assert.Equal(Dump(lf_Co.TN1.Nodes), Dump(lf_Role.TN1.Nodes))

            ' Checking the box refills the role navigator's tree grouped by project.
            lf_Role.chkViewbyProject.Checked = True
            lf_Co.chkViewbyProject.Checked = True
            ' Only the company navigator is refilled by hand; the role navigator is expected to
            ' refill on the check change alone.
            lf_Co.fp_FillTreeNode()
            Assert.Equal("Submitted Time([P1] Alpha Building(Ann Lee [1.25];Bob Ray [3.5]);[P2] Beta Bridge(Bob Ray [2]))", Dump(lf_Role.TN1.Nodes, False))
            Assert.Equal(Dump(lf_Co.TN1.Nodes), Dump(lf_Role.TN1.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub ApprovalTree_ShowsOtherUsersOnlyWhatWasSentToThem()
        ' As E2, only Ann Lee's entry, the one submitted with E2 as recipient, is left in the
        ' tree.
        gs_UserID = "E2"
        Using lf_Role As New frmNavRole(), lf_Co As New frmNavCompany()
            lf_Role.fp_FillTreeNode()
            lf_Co.fp_FillTreeNode()
            Assert.Equal("Submitted Time(Ann Lee(Alpha Building [1.25]))", Dump(lf_Role.TN1.Nodes, False))
            Assert.Equal(Dump(lf_Co.TN1.Nodes), Dump(lf_Role.TN1.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickingASubmittedItem_OpensItsEntriesAwaitingApprovalInTheTimeCard()
        Using lf_Role As New frmNavRole()
            lf_Role.chkViewbyProject.Checked = True
            ' Nodes("TE") is the Submitted Time node; grouped by project, its first child is P1,
            ' and P1's second child is Bob Ray's 3.5-hour entry, as in the order checked above.
            lf_Role.TN1.ActiveNode = lf_Role.TN1.Nodes("TE").Nodes(0).Nodes(1)  ' P1, Bob Ray [3.5]
            NavigatorTree_DoubleClick(lf_Role.TN1, EventArgs.Empty, True)
            With frmTimeCard.DefInstance
                Assert.Same(frmMain.DefInstance, .MdiParent)
                Assert.Equal("E2", .cmbEmp.Value & "")
                ' The entry was dated Date.Today.AddDays(-2) by Submit, so the From date should
                ' land on it.
                Assert.Equal(Date.Today.AddDays(-2), .dateFrom.Value.Date)
                Assert.Equal(1, .gridTE.Rows.FilteredInRowCount)
                .Close()
            End With
        End Using
    End Sub

    <Fact>
    Public Sub MessagesGrid_ListsTheMessagesSentToTheUser()
        gp_SendBQMessage("Please approve my hours.", "SUPERVISOR", "E2", MessageActionType.LOGS_IN)
        gp_SendBQMessage("Not for the supervisor.", "E1", "E2", MessageActionType.LOGS_IN)
        Using lf_Role As New frmNavRole()
            lf_Role.fp_FillData()
            ' Only the first message was sent to the current user; the second went to E1, so the
            ' grid holds one row.
            Assert.Equal(1, lf_Role.gridMessage.Rows.Count)
            Assert.Equal("Please approve my hours.", CStr(lf_Role.gridMessage.Rows(0).Cells("MessageText").Value))
            ' The third argument of gp_SendBQMessage is what shows as SentFrom.
            Assert.Equal("E2", CStr(lf_Role.gridMessage.Rows(0).Cells("SentFrom").Value))
            Assert.True(lf_Role.GrpMessages.Expanded)
        End Using
    End Sub

    ''' <summary>Each tile of the company navigator follows its own permission; a later one does not undo an earlier denial.</summary>
    <Fact>
    Public Sub CompanyNavigator_TilesFollowTheirOwnPermissions()
        gb_SecurityOn = False
        gp_fillSecurityArrays()
        ' The arrays are refilled with security off, two entries are cleared, and security is then
        ' turned on, so that fp_SetSecurity sees exactly these denials.
        gi_MainSec(28) = 0 : gi_BillReviewSec(0) = 0
        gb_SecurityOn = True
        Try
            Using lf As New frmNavCompany()
                ' fp_SetSecurity is non-public, so reflection runs it directly on the new form.
                GetType(frmNavCompany).GetMethod("fp_SetSecurity", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lf, Nothing)
                Assert.Equal({False, False, True}, {lf.ImgIR.Enabled, lf.lblSecurity.Enabled, lf.lblVendor.Enabled})
            End Using
        Finally
            ' Turns security off and refills the arrays even when an assertion fails, so that
            ' later tests start from the default permissions.
            gb_SecurityOn = False
            gp_fillSecurityArrays()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
