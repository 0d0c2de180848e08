Imports System.IO

''' <summary>
''' Logging in and the companies the File menu opens, as the main window runs them: SUPERVISOR's
''' password set under Users and Rights, Log In as Another User, a sample company and a new one.
''' </summary>
Public Class LoginAndSampleCompanyTests
    Implements IDisposable

    Private ReadOnly fs_File As String = TestCompany.Open()

    Public Sub New()
        gp_GetCompanyInfo(True)
        gp_FloodCustomLabels("ALL")
        Main()
    End Sub

    ''' <summary>Types the next of the entries into each input box that opens, and OKs it.</summary>
    Private Shared Sub Typing(ByVal po As Dialogs, ByVal pa_Entries As Queue(Of String))
        po.Answer = Sub(f As Form)
                        Dim lt As TextBox = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                        If lt Is Nothing Then Exit Sub
                        lt.Text = pa_Entries.Dequeue()
                        f.DialogResult = DialogResult.OK
                    End Sub
    End Sub

    ''' <summary>SUPERVISOR, listed first under Users and Rights, gets a password there (not when the two entries differ) that the log-in then asks for.</summary>
    <Fact>
    Public Sub SupervisorPassword_SetUnderUsersAndRights_IsCheckedAtLogin()
        Main().mnuSettings(Main().MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Main().MainMenu.Tools("kSetSecurity"), Nothing))
        Dim lf As frmSecurity = Application.OpenForms.OfType(Of frmSecurity)().Single()
        Assert.Equal("SUPERVISOR", lf.cmbEmployee.Value & "")
        Using ld As New Dialogs()
            Typing(ld, New Queue(Of String)({"Boss1", "other", "Boss1", "BOSS1"}))
            Assert.True(ClickTool(lf, "kPassword"))
            Assert.True(ld.Saw("Passwords do not match."))
            Assert.Equal("SUPERVISOR", gf_CheckLogin("SUPERVISOR", ""))
            Assert.True(ClickTool(lf, "kPassword"))
        End Using
        Assert.Equal("", gf_CheckLogin("SUPERVISOR", ""))
        Assert.Equal("SUPERVISOR", gf_CheckLogin("supervisor", "boss1"))
    End Sub

    ''' <summary>After Log In as Another User the status bar, BQUsers and the event log name the new user; the one before is logged off.</summary>
    <Fact>
    Public Sub LogInAsAnotherUser_RecordsTheNewUser_AndLogsThePreviousOneOff()
        Exec("INSERT INTO Employee (EmployeeID, IsSub, BQUser) VALUES ('E1', 0, -1)")
        Exec("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 0, ?)", DoEncrypt("PW1") & "|")
        gb_SecurityOn = True
        gf_UserLog("SUPERVISOR", "LOGIN")
        WhenShown(Of frmLogin)(Sub(l)
                                   l.txtUserID.Text = "E1"
                                   l.txtPassword.Text = "pw1"
                                   l.cmdOK.PerformClick()
                               End Sub)
        Menu("mnuFileLogin")

        Assert.Equal("E1", gs_UserID)
        Assert.Equal("1|E1", Scalar("SELECT COUNT(*) FROM BQUsers") & "|" & Scalar("SELECT EmployeeID FROM BQUsers"))
        Assert.EndsWith(gs_DBDir & " (E1)", Main().sbFrmMain.Items(1).Text)
        Dim la As String() = File.ReadAllLines(Path.Combine(gf_LogFolder(), "EventLog.txt"))
        Assert.True(la(la.Length - 2).Contains("~SUPERVISOR~" & Chr(246) & "~Login~" & Chr(246) & "~Logged Out~"), String.Join(vbLf, la.Skip(Math.Max(0, la.Length - 6))))
        Assert.Contains("~E1~" & Chr(246) & "~Login~" & Chr(246) & "~Logged In~", la.Last)
    End Sub

    ''' <summary>File > Open Sample Company opens a sample that holds records, under its own name.</summary>
    <Fact>
    Public Sub OpenSampleCompany_HoldsItsRecords_UnderItsOwnName()
        Menu("mnuOpenLEGSample")
        Assert.EndsWith("Sample Law Firm.mdb", gs_DBDir)
        Assert.Equal("Sample Law Firm", gs_CoName)
        Assert.StartsWith("Sample Law Firm -- ", Main().sbFrmMain.Items(1).Text)
        For Each ls As String In {"Employee", "Client", "Project", "Activity", "Expense", "TimeEntry", "ExpenseLog"}
            Assert.NotEqual("0", Scalar("SELECT COUNT(*) FROM " & ls))
        Next
        Assert.NotEqual("0", Scalar("SELECT COUNT(*) FROM TimeEntry WHERE TEDate > ? AND TransactionID IS NULL", Today.AddDays(-7)))
    End Sub

    ''' <summary>A new company (no Company row yet) opened after a named one shows no name.</summary>
    <Fact>
    Public Sub NewCompany_OpenedAfterANamedOne_ShowsNoName()
        Exec("INSERT INTO Company (CompanyID, CompanyName) VALUES (1, 'Old Firm')")
        gp_GetCompanyInfo(True)
        Assert.Equal("Old Firm", gs_CoName)
        Dim ls_New As String = Path.Combine(Path.GetDirectoryName(fs_File), Guid.NewGuid().ToString("N") & ".mdb")
        Assert.True(gf_CreateCompanyFile(ls_New))
        Assert.Equal(999, Main().fp_OpenAccessDB(False, ls_New))
        Assert.Equal("", gs_CoName)
        Assert.StartsWith(" -- ", Main().sbFrmMain.Items(1).Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        gs_UserID = "SUPERVISOR"
        gs_LoginID = "SUPERVISOR"
        gb_SecurityOn = False
        gp_fillSecurityArrays()
        gp_ModifyMainMenu("")
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
