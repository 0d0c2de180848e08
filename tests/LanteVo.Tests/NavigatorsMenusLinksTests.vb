' Field initializers open a test company and save AppPath, and the constructor then points AppPath
' at the program assembly's folder, runs the startup calls and creates the main window. Tests
' reach screens through menus, explorer items and navigator handlers. Shown finds the last visible
' form of a type, Run invokes a private handler of the navigator and pumps messages, and
' ReportShown reads and closes the newest report viewer. Dispose closes the windows, restores
' AppPath with the report folder derived from it, and closes the connection.
Imports System.IO
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The main window's navigators, menus and links as a user reaches them, on a company file made
''' from the schema: the accounting navigator, the reminders and messages of the navigator, the
''' registers of a company opened, the support pages, a to-do added as a time entry and the list of
''' all reports.
''' </summary>
Public Class NavigatorsMenusLinksTests
    Implements IDisposable

    ''' <summary>
    ''' Initializers run before the constructor body, so the company is open and the original
    ''' AppPath is saved before the constructor changes it; fs_File is later used to reopen the
    ''' company.
    ''' </summary>
    Private ReadOnly fs_File As String = TestCompany.Open()
    Private ReadOnly fs_AppPath As String = AppPath

    Public Sub New()
        ' The program's folder, as for the program: the navigators' pictures and the report files.
        AppPath = Path.GetDirectoryName(New Uri(GetType(frmMain).Assembly.CodeBase).LocalPath)
        gf_LicKeyCheck60()
        gp_FloodCustomLabels("ALL")
        gp_GetReportDir()
        Main()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' MdiChildren returns an array, so disposing its forms does not disturb the loop.
        For Each lf As Form In frmMain.DefInstance.MdiChildren
            lf.Dispose()
        Next
        CloseWindows()
        ' AppPath is restored first, because gp_GetReportDir is called after it so the report
        ' folder follows the restored path.
        AppPath = fs_AppPath
        gp_GetReportDir()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

    ''' <summary>The last window of type T shown, inside the main window or on its own.</summary>
    Private Shared Function Shown(Of T As Form)() As T
        ' Each top-level form is listed with its MDI children, so both kinds of window are
        ' searched; the result is Nothing when no visible form of type T exists.
        Return Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.MdiChildren.Concat({f})).OfType(Of T)().LastOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>Runs a handler of the navigator, as a click on its control does.</summary>
    Private Shared Sub Run(ByVal pf As frmNavRole, ByVal ps_Handler As String, ByVal po_Sender As Object, ByVal po_Args As EventArgs)
        ' Errors thrown by the handler reach the test wrapped in a TargetInvocationException;
        ' DoEvents then processes pending window messages before the assertions run.
        GetType(frmNavRole).GetMethod(ps_Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pf, New Object() {po_Sender, po_Args})
        Application.DoEvents()
    End Sub

    ''' <summary>The text of the report shown last, as the report engine's viewer has it.</summary>
    Private Shared Function ReportShown() As String
        ' Last throws when no viewer is open, and closing the viewer means the next call finds the
        ' next report shown.
        Dim lf As Form = Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.MdiChildren.Concat({f})).Last(Function(f) f.Name = "ReportViewer")
        Dim ls As String = lf.Controls("txtReport").Text
        lf.Close()
        Return ls
    End Function

    <Fact>
    Public Sub AccountingNavigator_HasTheAccountingTiles_WhichOpenTheirScreens_AndItsReports()
        ExplorerItem("Accounting")
        Dim lf As frmNavRole = Shown(Of frmNavRole)()
        Assert.Equal("Accounting", lf.UseRole)
        Assert.Equal({"Chart of Accounts", "Vendor Bills", "Deposits", "Pay Bills", "Write Checks", "Registers"},
                     {lf.lbl1.Text, lf.lbl2.Text, lf.lbl3.Text, lf.lbl4.Text, lf.lbl5.Text, lf.lbl6.Text})
        Run(lf, "Img1_Click", lf.Img1, EventArgs.Empty)
        Assert.NotNull(Shown(Of frmChartOfAccounts)())
        Run(lf, "Img3_Click", lf.Img3, EventArgs.Empty)
        Assert.NotNull(Shown(Of frmAPDeposits)())

        ' The arguments carry the link's first entry, as a click on its text would.
        Run(lf, "lnk1_LinkClicked", lf.lnk1, New LinkLabelLinkClickedEventArgs(lf.lnk1.Links(0)))
        Dim ls As String = ReportShown()
        Assert.Contains("Accounts Payable\Profit & Loss - Accrual Basis.rpt", ls)
        Assert.DoesNotContain("(not present)", ls)
    End Sub

    <Fact>
    Public Sub Navigator_ListsTheUsersReminders()
        Exec("INSERT INTO Reminders (ReminderID, EmployeeID, ReminderDate, Subject) VALUES (?, 'SUPERVISOR', ?, 'Renew the insurance')", Guid.NewGuid(), Today.AddDays(3))
        ' This reminder belongs to E1, so it must not be listed for the current user.
        Exec("INSERT INTO Reminders (ReminderID, EmployeeID, ReminderDate, Subject) VALUES (?, 'E1', ?, 'Not mine')", Guid.NewGuid(), Today.AddDays(1))
        Main().fp_LoadNavigator("frmNavRole", "")
        Dim lf As frmNavRole = Shown(Of frmNavRole)()
        ' The reminder control is waited for rather than read at once after loading.
        WaitFor(Function() Controls(lf.GrpRemainders).OfType(Of frmReminder)().Any())
        Dim lo_Grid As UltraGrid = Controls(lf.GrpRemainders).OfType(Of frmReminder)().Single().gridReminder
        Assert.True(lf.GrpRemainders.Expanded)
        Assert.Equal({"Renew the insurance"}, lo_Grid.Rows.Cast(Of UltraGridRow)().Select(Function(r) CStr(r.Cells("Subject").Value)))

        ' In separate windows the navigator has no parent window, and is set up all the same.
        lf.Close()
        ' gb_NonMdi is global, so it is reset in Finally.
        gb_NonMdi = True
        Try
            Main().fp_LoadNavigator("frmNavRole", "")
            lf = Shown(Of frmNavRole)()
            WaitFor(Function() Controls(lf.GrpRemainders).OfType(Of frmReminder)().Any())
            Assert.True(lf.GrpRemainders.Expanded)
            Assert.Equal(gs_CoName, lf.lblCompanyName.Text)
        Finally
            gb_NonMdi = False
        End Try
    End Sub

    ''' <summary>The messages screen is open and the main window has looked for messages since it was filled.</summary>
    <Fact>
    Public Sub DoubleClickingAMessageInTheNavigator_OpensTheMessagesScreenAtThatMessage()
        ' "First note" is an hour older than "Second note", and both are stored as already read
        ' (-1).
        Exec("INSERT INTO Messages (MessageID, SentTo, SentFrom, MessageText, ActionType, SentOn, IsRead) VALUES (?, 'SUPERVISOR', 'E1', 'First note', 1, ?, -1)", Guid.NewGuid(), Now.AddHours(-2))
        Exec("INSERT INTO Messages (MessageID, SentTo, SentFrom, MessageText, ActionType, SentOn, IsRead) VALUES (?, 'SUPERVISOR', 'E1', 'Second note', 1, ?, -1)", Guid.NewGuid(), Now.AddHours(-1))
        Menu("kMessages")
        Main().fp_LoadNavigator("frmNavRole", "")
        Dim lf As frmNavRole = Shown(Of frmNavRole)()
        WaitFor(Function() lf.gridMessage.Rows.Count = 2)
        ' The pause and the new UTC stamp put the main window's last check strictly after the grid
        ' was filled.
        Threading.Thread.Sleep(20)
        g_dtMessages = Now.ToUniversalTime

        ' Row 1 is expected to be "First note", so the grid lists the newer message first.
        Run(lf, "gridMessage_DoubleClickRow", lf.gridMessage, New DoubleClickRowEventArgs(lf.gridMessage.Rows(1)))
        Assert.Equal("First note", CStr(frmMessage.DefInstance.gridMessage.ActiveRow.Cells("MessageText").Value))
    End Sub

    <Fact>
    Public Sub OpeningACompany_ListsItsRegistersUnderUseRegister()
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1020', 2, 'Operating', 0, 0)")
        ' Reopens the same company file; either of the two return codes is accepted.
        Assert.Contains(Main().fp_OpenAccessDB(True, fs_File), {0, 999})
        Dim lo_Popup As PopupMenuTool = CType(Main().MainMenu.Tools("kUseRegister"), PopupMenuTool)
        ' Register captions are the account ID and name joined by a hyphen.
        Assert.Contains("1020-Operating", lo_Popup.Tools.Cast(Of ToolBase)().Select(Function(t) t.SharedProps.Caption))
    End Sub

    ''' <summary>Support and Downloads hand their pages to the system's opener, which ends with code 3 when nothing opens a page.</summary>
    <Fact>
    Public Sub SupportAndDownloads_ReachTheSystemsOpener_AndSayWhenNothingOpensThePage()
        Dim ls_Dir As String = Path.Combine(Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ls_Dir)
        Dim ls_Out As String = Path.Combine(ls_Dir, "opened.txt")
        ' The script logs each argument it gets to opened.txt and exits with 3 when the argument
        ' ends in Download; lines are joined with vbLf so that the shell reads the shebang line
        ' without a carriage return.
        File.WriteAllText(Path.Combine(ls_Dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & ls_Out & "'" & vbLf & "case ""$1"" in *Download) exit 3;; esac" & vbLf)
        ' Marks the script executable so it can be run from PATH.
        Process.Start("chmod", "+x """ & Path.Combine(ls_Dir, "xdg-open") & """").WaitForExit()
        Dim ls_Path As String = Environment.GetEnvironmentVariable("PATH")
        Try
            ' The folder is put first on PATH so this script is found before any system opener.
            Environment.SetEnvironmentVariable("PATH", ls_Dir & Path.PathSeparator & ls_Path)
            Using ld As New Dialogs()
                Menu("kSupport")
                ' The Home page makes the script exit with 0, so no message is expected.
                Assert.Empty(ld.Seen)
                Menu("kDownload")
                ' The failure message lists every dialog seen, to show what appeared instead.
                Assert.True(ld.Saw("Support.asp?pageId=Download could not be opened"), String.Join("|", ld.Seen))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", ls_Path)
        End Try
        ' Both pages reached the script, in menu order.
        Assert.Equal({"http://www.vendor.example/Support.asp?pageId=Home", "http://www.vendor.example/Support.asp?pageId=Download"}, File.ReadAllLines(ls_Out))
    End Sub

    <Fact>
    Public Sub ATaskAddedAsTimeEntry_IsSavedAsATimeEntryWithItsDescription()
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, Status, IsSub) VALUES ('E1', 'Ann', 'Lee', 'Active', 0)")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'One Ltd', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectStatus, ProjectControlOff, TEMemoRequired, Use_ACfromBudgetOnly, Use_EmpfromBudgetOnly) VALUES ('P1', 'First', 'C1', 'Active', -1, 0, 0, 0)")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription, ActivityBillable, IsInActive) VALUES ('ACT1', 'Work', -1, 0)")
        Exec("INSERT INTO ToDoTable (ToDoID, TaskNumber, Description) VALUES (?, 1, 'Draft the lease')", Guid.NewGuid())
        Using ld As New Dialogs(GetType(frmGenDialog))
            Menu("kToDoTasks")
            Dim lf As frmTasks = Shown(Of frmTasks)()
            ' With no task selected, the time entry tool must only warn.
            lf.gridTasks.ActiveRow = Nothing
            ClickTool(lf, "kTimeEntry")
            Assert.True(ld.Saw("Select the task first."))

            lf.gridTasks.ActiveRow = lf.gridTasks.Rows(0)
            ' The handler is registered before the click that shows the dialog; it fills the
            ' project, employee, activity and hours, then presses OK.
            WhenShown(Of frmGenDialog)(Sub(d)
                                           d.cmbToDoTEProjectID.Value = "P1"
                                           d.cmbToDoTEEmployeeID.Value = "E1"
                                           d.cmbToDoTEActivityID.Value = "ACT1"
                                           d.txtToDoTEHours.Text = "2"
                                           ClickTool(d, "kOK")
                                       End Sub)
            ClickTool(lf, "kTimeEntry")
            Assert.True(ld.Saw("saved successfully"), String.Join("|", ld.Seen))
        End Using
        ' The new entry is found by employee, project and the 2 hours typed in, and must carry the
        ' task's description.
        Assert.Equal("Draft the lease", Scalar("SELECT TEDescription FROM TimeEntry WHERE EmployeeID = 'E1' AND ProjectID = 'P1' AND TEHours = 2"))
    End Sub

    <Fact>
    Public Sub AllReports_ListsTheReportFiles_AndOpensTheOneChosen()
        Dim la_Listed As String() = Nothing
        Using ld As New Dialogs()
            ' Every box shown passes through this callback; anything that is not the report picker
            ' is ignored.
            ld.Answer = Sub(box)
                            Dim lf As frmSelectReport = TryCast(box, frmSelectReport)
                            If lf Is Nothing Then Exit Sub
                            ' Backslashes in the keys are turned into slashes, so the names
                            ' compare the same whichever separator the listing uses.
                            la_Listed = lf.lstReports.Items.Cast(Of KeyValuePair(Of String, String))().Select(Function(p) p.Key.Replace("\", "/")).ToArray()
                            lf.lstReports.SelectedIndex = Array.IndexOf(la_Listed, "Accounts Payable/General Ledger")
                            lf.cmdOK.PerformClick()
                        End Sub
            Menu("mnuMoreReports")
        End Using
        Assert.Contains("Billing/Work In Progress(dd)", la_Listed)
        ' The report opened is the one picked in the callback, read from the newest viewer.
        Dim ls As String = ReportShown()
        Assert.Contains("General Ledger.rpt", ls)
        Assert.DoesNotContain("(not present)", ls)
    End Sub

End Class
