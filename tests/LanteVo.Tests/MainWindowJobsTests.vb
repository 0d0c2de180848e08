' Drives the main window's menu handlers directly on a company file and checks what they leave
' behind: message boxes caught by Dialogs, rows read back from the file, open forms, menu tool
' state and files on disk. The field initialiser opens a company through TestCompany.Open for each
' test instance. The constructor then runs the licence check and loads the company info and custom
' labels before showing the main window, so the handlers act on that company. Each handler is
' called the way the menu calls it, with a ToolClickEventArgs built from the main menu's tool.
' Dispose closes every other form, refills the security arrays, clears the restart flag and closes
' the global connection so the next test starts clean.
Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The main window's own jobs as its menus run them, on a company file made from the schema:
''' registration, users and licences, who is logged in, the logs, the company file utilities, the
''' help menu, custom labels, the restart after another home currency, the background work and the
''' end-of-session reminders.
''' </summary>
Public Class MainWindowJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The repair test reads this file's size and its .Pr copy, and the new-company tests build
    ''' sibling .mdb paths in its folder.
    ''' </summary>
    Private ReadOnly fs_File As String = TestCompany.Open()
    ''' <summary>
    ''' The single default instance is shared by all tests, so anything left on it, such as
    ''' fb_IgnoreToolClick or the timer interval, carries over unless it is reset.
    ''' </summary>
    Private ReadOnly fo_Main As frmMain = frmMain.DefInstance

    Public Sub New()
        gf_LicKeyCheck60()
        gp_GetCompanyInfo(True)
        gp_FloodCustomLabels("ALL")
        If Not fo_Main.Visible Then fo_Main.Show()
        ' Cleared so that tool clicks reach the handlers. The custom-labels test sets it to True
        ' and leaves it that way; this line resets it for the next test.
        fo_Main.fb_IgnoreToolClick = False
    End Sub

    ''' <summary>
    ''' Unlike the module's Exec, this runs on the connection that gf_Connection(Nothing) returns.
    ''' Each argument binds in order to a ? marker, because OleDb parameters are positional.
    ''' </summary>
    Private Shared Sub Exec(ByVal ps_Sql As String, ByVal ParamArray pa As Object())
        Using lcmd As New OleDbCommand(ps_Sql, gf_Connection(Nothing))
            For Each lo As Object In pa
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            lcmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Results come back as text, so counts and sums are compared as strings such as "5".
    ''' </summary>
    Private Shared Function Scalar(ByVal ps_Sql As String) As String
        Return gf_ExecuteQueryScalar(ps_Sql, Nothing, False)
    End Function

    ''' <summary>The click of a menu item as the main window hands it to the menu's handler.</summary>
    Private Function Tool(ByVal ps_Key As String) As ToolClickEventArgs
        ' The handlers are called directly with these arguments, bypassing the toolbar's own click
        ' dispatch.
        Return New ToolClickEventArgs(fo_Main.MainMenu.Tools(ps_Key), Nothing)
    End Function

    ''' <summary>The text of a message box.</summary>
    Private Shared Function BoxText(ByVal pf As Form) As String
        ' Reads the private msgbox_text field by reflection. The ?. operator returns Nothing for a
        ' form without that field, so the exit test's answer callback can run on any dialog.
        Return CStr(pf.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(pf))
    End Function

    ''' <summary>Help > Register asks for the key, refuses one shorter than 16 characters, and with no licence server cannot register.</summary>
    <Fact>
    Public Sub Register_RefusesAShortKey_ThenCannotRegister_EvaluationStays()
        gs_CoName = "Acme"
        ' A key is already stored for this product code before Register runs.
        Exec("INSERT INTO BQLicense (ProductCode, LicKey) VALUES ('BQ13E', 'ENTERED-BEFORE')")
        Dim li_Asked As Integer = 0
        Using ld As New Dialogs()
            ' Only dialogs with a text box count as key prompts. The first key is 18 characters
            ' but only 15 without its dashes, and it is refused, which brings a second prompt. The
            ' second key has 16 characters besides its dashes, so exactly two prompts are
            ' expected.
            ld.Answer = Sub(f As Form)
                            Dim lt As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                            If lt Is Nothing Then Exit Sub
                            li_Asked += 1
                            lt.Text = If(li_Asked = 1, "ABCD-EFGH-IJKL-MNO", "ABCD-EFGH-IJKL-MNOP")
                            f.DialogResult = DialogResult.OK
                        End Sub
            fo_Main.mnuFile(fo_Main.MainMenu, Tool("mnuHelpRegister"))
            Assert.Equal(2, li_Asked)
            Assert.True(ld.Saw("Invalid Registration Key."))
            Assert.True(ld.Saw("was unable to register"))
        End Using
        ' A failed registration leaves evaluation mode on and the Register item enabled for
        ' another try.
        Assert.True(gb_InEvalMode)
        Assert.True(fo_Main.MainMenu.Tools("mnuHelpRegister").SharedProps.Enabled)
    End Sub

    <Fact>
    Public Sub UsersAndLicences_OpensTheUserManagementInTheMainWindow()
        fo_Main.mnuFile(fo_Main.MainMenu, Tool("kLicUserMgt"))
        Dim lf As Form = Application.OpenForms("frmUserManagment")
        Assert.NotNull(lf)
        ' The user management form opens as an MDI child of the main window, not as a separate
        ' top-level window.
        Assert.Same(fo_Main, lf.MdiParent)
    End Sub

    ''' <summary>Users logged in on other computers are listed; answering No stops the caller; with nobody else there is no question.</summary>
    <Fact>
    Public Sub WhoIsLoggedIn_ListsOtherComputersUsers_AndNoStopsTheCaller()
        ' Logs SUPERVISOR in on this computer first, so the listing must separate the local row
        ' from the other computer's row.
        gf_UserLog("SUPERVISOR", "LOGIN")
        ' Misc1 holds the product code and Misc2 the computer name. The expected listing joins
        ' them as EmployeeID(computer).
        Exec("INSERT INTO BQUsers (EmployeeID, Misc1, Misc2, LoginTime) VALUES ('E9', ?, 'PC-OTHER', ?)", gs_ProdCode, Now)
        Using ld As New Dialogs()
            ' Every box is answered No, and the call made with True then returns False.
            ld.Answer = Sub(f As Form) f.DialogResult = DialogResult.No
            Assert.False(CBool(fo_Main.fp_ViewAllLoggedUsers(True)))
            Assert.True(ld.Saw("E9(PC-OTHER)"))
            Assert.False(ld.Saw("SUPERVISOR("))
            Exec("DELETE FROM BQUsers WHERE EmployeeID = 'E9'")
            ' Cleared here so that the assertion at the end shows a later call sets it back to
            ' True.
            gb_Allow = False
            ' With nobody else logged in, no question is asked, so the seen count stays at the
            ' single box from the first call.
            Assert.True(CBool(fo_Main.fp_ViewAllLoggedUsers(False)))
            Assert.Equal(1, ld.Seen.Count)
            ' A company file without the table: the error is shown and the caller goes on.
            Exec("DROP TABLE BQUsers")
            ' The error box raises the count to 2, yet the result is still True.
            Assert.True(CBool(fo_Main.fp_ViewAllLoggedUsers(True)))
            Assert.Equal(2, ld.Seen.Count)
        End Using
        Assert.True(gb_Allow)
    End Sub

    <Fact>
    Public Sub LogViewer_ShowsTheLoggedEntries_AndRefusesAUserWithoutTheRight()
        Dim ls_Detail As String = "Acme -- " & Guid.NewGuid().ToString("N")
        ' Event log fields are joined by ~ and the Chr(246) separator. A GUID in the detail makes
        ' this row unique among entries from earlier runs.
        WriteToEventLogFile("SUPERVISOR~" & Chr(246) & "~Login~" & Chr(246) & "~Logged Out~" & Chr(246) & "~" & ls_Detail)
        fo_Main.mnuFile(fo_Main.MainMenu, Tool("kLogViewer"))
        Dim lf As frmLogViewer = Application.OpenForms.OfType(Of frmLogViewer)().Single()
        Assert.True(lf.gridLog.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Any(Function(r) CStr(r.Cells("Detail").Value) = ls_Detail AndAlso CStr(r.Cells("Action").Value) = "Logged Out"))
        lf.Close()

        ' Zeroing the first log-viewer right takes the permission away. Dispose restores it
        ' through gp_fillSecurityArrays.
        gi_LogViewerSec(0) = 0
        Using ld As New Dialogs()
            fo_Main.mnuFile(fo_Main.MainMenu, Tool("kLogViewer"))
            Assert.True(ld.Saw("You do not have permission to view logs."))
        End Using
    End Sub

    ''' <summary>The online user page carries the company's details encoded for its address.</summary>
    <Fact>
    Public Sub OnlineUserPage_EncodesTheCompanysDetails()
        ' Worked example: space becomes %20, & becomes %26, comma %2C, # %23, / %2F and % %25,
        ' while letters and digits pass through unchanged.
        Assert.Equal("Acme%20%26%20Sons%2C%20%234%20%2F%20100%25", fo_Main.MyUrlEncode("Acme & Sons, #4 / 100%"))
    End Sub

    ''' <summary>Repair and compact keeps a copy (.Pr), writes the compacted file over the company file and says so; the data stay.</summary>
    <Fact>
    Public Sub RepairAndCompact_KeepsACopy_ShrinksTheFile_DataStay()
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Baker Lane')")
        ' Thirty 20,000-character clients are added and then deleted, which leaves dead space for
        ' the compaction to reclaim. Client C1 is kept to prove the data survive.
        Dim ls_Text As New String("x"c, 20000)
        For li As Integer = 1 To 30
            Exec("INSERT INTO Client (ClientID, ClientMemo) VALUES (?, ?)", "T" & li, ls_Text)
        Next
        Exec("DELETE FROM Client WHERE ClientID LIKE 'T%'")
        ' Closed so that the shared connection does not hold the file open while it is repaired
        ' and replaced.
        cnGlobal.Close()
        Dim ll_Before As Long = New FileInfo(fs_File).Length
        Using ld As New Dialogs()
            ' Yes to any confirmation the repair asks for.
            ld.Answer = Sub(f As Form) f.DialogResult = DialogResult.Yes
            fo_Main.mnuUtilities(fo_Main.MainMenu, Tool("mnuSettingsUtilsRepair"))
            Assert.True(ld.Saw("Database Repair Successfully Completed"))
        End Using
        ' The .Pr copy keeps the size from before the repair, the company file shrinks, and no
        ' file with 2.mdb appended is left behind.
        Assert.Equal(ll_Before, New FileInfo(fs_File & ".Pr").Length)
        Assert.True(New FileInfo(fs_File).Length < ll_Before)
        Assert.False(File.Exists(fs_File & "2.mdb"))
        Assert.Equal("Baker Lane", Scalar("SELECT ClientCompany FROM Client"))
    End Sub

    <Fact>
    Public Sub RecalculateProjectTotals_SumsTheTimeEntries_AndEnablesTheItemAgain()
        Exec("INSERT INTO Project (ProjectID, ProjectName) VALUES ('P1', 'Fitout')")
        ' Hours: 3.5 + 1.5 = 5. Amount: 3.5 × 100 + 1.5 × 80 = 350 + 120 = 470.
        Exec("INSERT INTO TimeEntry (TEID, ProjectID, TEHours, TEBillRate) VALUES (?, 'P1', 3.5, 100)", Guid.NewGuid())
        Exec("INSERT INTO TimeEntry (TEID, ProjectID, TEHours, TEBillRate) VALUES (?, 'P1', 1.5, 80)", Guid.NewGuid())
        fo_Main.mnuUtilities(fo_Main.MainMenu, Tool("munUtilsRecalcAccount"))
        Assert.Equal("5", Scalar("SELECT TotalHours FROM Project"))
        Assert.Equal("470", Scalar("SELECT TotalAmount FROM Project"))
        ' The item must be enabled again once the recalculation ends.
        Assert.True(fo_Main.MainMenu.Tools("munUtilsRecalcAccount").SharedProps.Enabled)
    End Sub

    <Fact>
    Public Sub HelpAbout_ShowsTheVersionAndEvaluation_WithoutProgress()
        fo_Main.mnuHelp(fo_Main.MainMenu, Tool("mnuHelpAbout"))
        Dim lf As frmSplash = Application.OpenForms.OfType(Of frmSplash)().Single()
        ' When opened from the menu, the splash form hides its progress bar.
        Assert.True(lf.isCalledFromMenu)
        Assert.False(lf.pbLoad.Visible)
        Assert.StartsWith("Version: ", lf.lblVersion.Text)
        Assert.Contains("Evaluation copy", lf.lblLicence.Text)
        lf.Close()
    End Sub

    ''' <summary>Help contents and the update check say that the help file and an update service are not here.</summary>
    <Fact>
    Public Sub HelpContentsAndUpdates_SayWhatIsNotHere()
        Using ld As New Dialogs()
            fo_Main.mnuHelp(fo_Main.MainMenu, Tool("mnuHelpContents"))
            fo_Main.mnuHelp(fo_Main.MainMenu, Tool("mnuGetUpdates"))
            Assert.True(ld.Saw("The help file is not installed"))
            Assert.True(ld.Saw("No update service is set up"))
        End Using
        ' The updates item stays enabled after the check.
        Assert.True(fo_Main.MainMenu.Tools("mnuGetUpdates").SharedProps.Enabled)
    End Sub

    ''' <summary>The FAQ page is handed to the system's opener.</summary>
    <Fact>
    Public Sub HelpFAQ_OpensThePageWithTheSystemsOpener()
        ' A script named xdg-open is placed first on PATH. It writes its first argument to
        ' opened.txt, so the test sees the address the handler hands to the opener.
        Dim ls_Dir As String = Path.Combine(Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ls_Dir)
        Dim ls_Out As String = Path.Combine(ls_Dir, "opened.txt")
        File.WriteAllText(Path.Combine(ls_Dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & ls_Out & "'" & vbLf)
        ' chmod makes the script executable, which assumes a Unix-like host.
        Process.Start("chmod", "+x """ & Path.Combine(ls_Dir, "xdg-open") & """").WaitForExit()
        Dim ls_Path As String = Environment.GetEnvironmentVariable("PATH")
        Try
            Environment.SetEnvironmentVariable("PATH", ls_Dir & Path.PathSeparator & ls_Path)
            Using ld As New Dialogs()
                fo_Main.mnuHelp(fo_Main.MainMenu, Tool("mnuHelpFAQ"))
                ' The opener runs as a separate process, so the test runs the message loop for up
                ' to about 10 s until the file holds text.
                WaitFor(Function() File.Exists(ls_Out) AndAlso File.ReadAllText(ls_Out).Trim <> "")
                ' No message box means the handler reported no failure.
                Assert.Empty(ld.Seen)
            End Using
        Finally
            ' PATH is restored even if the click throws.
            Environment.SetEnvironmentVariable("PATH", ls_Path)
        End Try
        Assert.Equal("http://www.vendor.example/Support.asp?pageId=FAQ", File.ReadAllText(ls_Out).Trim)
    End Sub

    ''' <summary>The company's own label replaces the default word in the menus; turning custom labels off brings the default back.</summary>
    <Fact>
    Public Sub CustomLabels_ReachTheMenus_AndTurningThemOffRestoresTheDefaults()
        Dim lo_Off As StateButtonTool = CType(fo_Main.MainMenu.Tools("mnuCustomLabelsOff"), StateButtonTool)
        ' Caption rows for field 0 of the Project and Vendor screens replace those words in the
        ' menus. The & in &Matter keeps the menu's access key.
        Exec("INSERT INTO CustomLabel (ScreenName, FieldNo, Caption) VALUES ('Project', 0, 'Matter')")
        Exec("INSERT INTO CustomLabel (ScreenName, FieldNo, Caption) VALUES ('Vendor', 0, 'Supplier')")
        Try
            gp_FloodCustomLabels("ALL")
            Assert.Equal("&Matter", fo_Main.MainMenu.Tools("mnuProjects").SharedProps.Caption)
            Assert.Equal("Matter Information", fo_Main.MainMenu.Tools("mnuProjectsReview").SharedProps.Caption)
            Assert.Equal("Change Supplier ID...", fo_Main.MainMenu.Tools("mnuChangeVendorID").SharedProps.Caption)

            ' Set before Checked changes, and the handler is then called directly. The flag stays
            ' True after this test, and the next constructor clears it.
            fo_Main.fb_IgnoreToolClick = True
            lo_Off.Checked = True
            fo_Main.mnuSettings(fo_Main.MainMenu, Tool("mnuCustomLabelsOff"))
            Assert.Equal("&Project", fo_Main.MainMenu.Tools("mnuProjects").SharedProps.Caption)
            Assert.Equal("Project Information", fo_Main.MainMenu.Tools("mnuProjectsReview").SharedProps.Caption)
            Assert.Equal("Change Vendor ID...", fo_Main.MainMenu.Tools("mnuChangeVendorID").SharedProps.Caption)
        Finally
            ' Unchecked and handled again so the shared menu goes back to labels-on for later
            ' tests.
            lo_Off.Checked = False
            fo_Main.mnuSettings(fo_Main.MainMenu, Tool("mnuCustomLabelsOff"))
        End Try
    End Sub

    ''' <summary>Opening a company whose home currency differs from the one in use asks for a restart; reopening the first does not.</summary>
    <Fact>
    Public Sub CompanyWithAnotherHomeCurrency_AsksForARestart()
        ' Opening a company writes its path to the startup registry keys and to the four-entry
        ' recent file list. These are saved first and written back in the Finally block.
        Dim ls_Keys() As String = {"Database", "DataProvider"}
        Dim la_Saved As New List(Of String)
        For Each ls As String In ls_Keys
            la_Saved.Add(GetRegistrySettings.gf_GetfromReg(gs_StartupRegPath, ls) & "")
        Next
        For li As Integer = 1 To 4
            la_Saved.Add(gf_GetRegSetting("BQ2013", "HOTLIST", "File" & li, ""))
        Next
        Dim ls_Other As String = Path.Combine(Path.GetDirectoryName(fs_File), Guid.NewGuid().ToString("N") & ".mdb")
        Try
            Assert.True(gf_CreateCompanyFile(ls_Other))
            Using lcn As New OleDbConnection(gf_CompanyConnectString(ls_Other))
                lcn.Open()
                ' The new company gets CHF as its currency symbol, which differs from the test
                ' company's.
                gf_ExecuteQuery("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('CURRENCY_SYMBOL', 'CHF')", lcn)
            End Using
            Assert.Equal(999, fo_Main.fp_OpenAccessDB(False, ls_Other))
            Assert.True(gb_AskForRestart)
            ' Reopening the first file clears the flag, so the check compares against the currency
            ' now in use and does not stay set.
            Assert.Equal(999, fo_Main.fp_OpenAccessDB(False, fs_File))
            Assert.False(gb_AskForRestart)
        Finally
            GetRegistrySettings.gp_WritetoReg(gs_StartupRegPath, ls_Keys(0), la_Saved(0))
            ' la_Saved holds the two registry values at indexes 0 and 1 and the four recent files
            ' at 2 to 5, hence li + 1.
            GetRegistrySettings.gp_WritetoReg(gs_StartupRegPath, ls_Keys(1), la_Saved(1))
            For li As Integer = 1 To 4
                gf_SaveRegSetting("BQ2013", "HOTLIST", "File" & li, la_Saved(li + 1))
            Next
        End Try
    End Sub

    ''' <summary>While a screen is open, the main window's timer brings in what another user changed.</summary>
    <Fact>
    Public Sub BackgroundWork_RefreshesTheOpenScreenAfterAnotherUsersChange()
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Cole Partners')")
        Dim lf As frmClient = frmClient.DefInstance
        ' The client screen is made an MDI child and activated, because the refresh is expected on
        ' the active child.
        fo_Main.fp_AssignParent(lf)
        lf.Show()
        lf.Activate()
        Application.DoEvents()
        Assert.Same(lf, fo_Main.ActiveMdiChild)

        ' Puts more than a second between the screen's load and the change time stamped in
        ' G_DTCLIENT.
        Threading.Thread.Sleep(1100)
        Exec("UPDATE Client SET ClientCompany = 'Cole Partners LLP'")
        ' This stamp under GENERAL marks the client data as changed for the main timer to pick up.
        ff_WriteSettings("GENERAL", "G_DTCLIENT", Now.ToUniversalTime)
        Dim li_Interval As Integer = fo_Main.TmrMain.Interval
        ' Shortened to 200 ms so the test does not wait a full interval. The original interval is
        ' restored in Finally.
        fo_Main.TmrMain.Interval = 200
        fo_Main.TmrMain.Enabled = True
        Try
            WaitFor(Function() CStr(lf.gridClient.Rows(0).Cells("ClientCompany").Value) = "Cole Partners LLP")
        Finally
            fo_Main.TmrMain.Interval = li_Interval
            ' Lets any running background pass finish before teardown closes the connection.
            WaitFor(Function() Not fo_Main.BGWorkerMain.IsBusy)
        End Try
        Assert.Equal("Cole Partners LLP", CStr(lf.gridClient.Rows(0).Cells("ClientCompany").Value))
    End Sub

    ''' <summary>Outside the main window, switching companies closes both of two open windows of one kind.</summary>
    <Fact>
    Public Sub SwitchingCompanies_ClosesTwoWindowsOfOneKind()
        ' Two forms share the name frmNavRole and are shown outside MDI with gb_NonMdi set. The
        ' private fp_CloseOpenForms must dispose both, not only the first one it finds.
        Dim la As Form() = {New Form With {.Name = "frmNavRole"}, New Form With {.Name = "frmNavRole"}}
        Dim lb_NonMdi As Boolean = gb_NonMdi
        gb_NonMdi = True
        Try
            la(0).Show() : la(1).Show()
            GetType(frmMain).GetMethod("fp_CloseOpenForms", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fo_Main, Nothing)
        Finally
            ' gb_NonMdi is restored even if the call throws.
            gb_NonMdi = lb_NonMdi
        End Try
        Assert.True(la(0).IsDisposed And la(1).IsDisposed)
    End Sub

    ''' <summary>A project of the user coming due sends him one notice a day, which the message poll then shows.</summary>
    <Fact>
    Public Sub DueProject_SendsOneNoticeADay_WhichThePollShows()
        ' P1 is due in 3 days, inside the 7-day window. P2 is due in 30 days, outside it, so only
        ' one notice applies.
        Exec("INSERT INTO Project (ProjectID, EmployeeID, ProjectStatus, DueDate) VALUES ('P1', 'SUPERVISOR', 'Active', ?)", Today.AddDays(3))
        Exec("INSERT INTO Project (ProjectID, EmployeeID, ProjectStatus, DueDate) VALUES ('P2', 'SUPERVISOR', 'Active', ?)", Today.AddDays(30))
        ff_WriteSettings("SUPERVISOR", "NOTIFY_PROJECT_DUE_DATE", "True")
        ' The last-notified date is cleared both in memory and in the registry, so today's notice
        ' is not suppressed.
        fo_Main.gdNotified = Nothing
        GetRegistrySettings.gf_SetUserRegistry("NOTIFY_PROJECT", "gdNotified", "")
        Try
            fo_Main.fp_CheckForNotifications()
            ' Called twice to prove the once-a-day rule: the second call adds nothing, so the
            ' unread count stays at 1.
            fo_Main.fp_CheckForNotifications()
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Messages WHERE SentTo = 'SUPERVISOR' AND IsRead = 0"))
            Using ld As New Dialogs()
                ' Polling at log-in shows the notice and marks it read, which leaves no unread
                ' messages.
                gp_CheckForMessages(gs_UserID, MessageActionType.LOGS_IN, g_dtMessages)
                Assert.True(ld.Saw("Projects assigned to you are due within 7 days."))
            End Using
            Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Messages WHERE IsRead = 0"))
        Finally
            GetRegistrySettings.gf_SetUserRegistry("NOTIFY_PROJECT", "gdNotified", "")
        End Try
    End Sub

    ''' <summary>
    ''' Leaving with every reminder set to "on exit" asks about the back-up, QuickBooks (Yes sends
    ''' everything, which here cannot reach QuickBooks), Sage 50 and MYOB, then shows the evaluation
    ''' notice, counts the run and logs the user out.
    ''' </summary>
    <Fact>
    Public Sub Exit_AsksEachReminder_ShowsTheEvaluationNotice_AndLogsOut()
        ' All four reminders are set to run on exit.
        For Each ls As String In {"REMINDER", "REMINDERQB", "REMINDER_PT", "REMINDER_MYOB"}
            ff_WriteSettings(ls, "EXIT", "TRUE")
        Next
        gs_SkipExitWarn = "1"
        Try
            Using ld As New Dialogs()
                ' Answers Yes only to the box about sending the accounting data, and No to every
                ' other box.
                ld.Answer = Sub(f As Form) f.DialogResult = If(BoxText(f) Like "*QuickBooks data*", DialogResult.Yes, DialogResult.No)
                fo_Main.Close()
                Assert.True(ld.Saw("Reminder to backup your database"))
                Assert.True(ld.Saw("QuickBooks could not be reached"))
                Assert.True(ld.Saw("update Sage 50 data"))
                Assert.True(ld.Saw("with MYOB"))
                Assert.True(ld.Saw("You are using an evaluation copy"))
            End Using
        Finally
            gs_SkipExitWarn = ""
        End Try
        Assert.True(fo_Main.IsDisposed)
        ' A run count of 1 shows that this close recorded the file's first run.
        Assert.Equal("1", Scalar("SELECT ParamValue FROM BQSTABLE WHERE ParamName = 'MISC_TOTAL_RUNS'"))
        ' The last event log line is the log-out, ending with the company path and the user in
        ' brackets.
        Dim ls_Last As String = File.ReadAllLines(Path.Combine(gf_LogFolder(), "EventLog.txt")).Last()
        Assert.Contains("~Logged Out~", ls_Last)
        Assert.EndsWith(gs_DBDir & " (SUPERVISOR)", ls_Last)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes forms by Name rather than by type, so any form not named frmMain, unnamed ones
        ' included, is disposed.
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name <> "frmMain").ToList()
            lf.Dispose()
        Next
        ' Refills the security arrays, undoing changes such as the zeroed log-viewer right.
        gp_fillSecurityArrays()
        gb_AskForRestart = False
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
