' Drives the program's record, list and administration screens through the main window the way a
' user does. The constructor opens a fresh company, seeds the employee E1, the vendor V1, the
' client C1 and the project P1 (each memo set to 'old'), and shows the shared main window. Each
' test then opens a screen with Open, presses its toolbar tools with Click, and answers any
' message box with Reply inside a Dialogs scope. Results are read straight from the tables with
' Scalar on the program's connection cnGlobal. The main window, the global user and security flag,
' and the forms' default instances carry over between tests, so Dispose closes every other form,
' restores the SUPERVISOR user with security off, and closes the connection.
Imports System.Data.OleDb
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The record, list and administration screens opened inside the main window as its menus open
''' them, on a company file made from the schema: adding a record, the floating memo, the main
''' menu's export, changing an ID, the account merge and a restricted user's rights.
''' </summary>
Public Class RecordScreenTests
    Implements IDisposable

    ''' <summary>
    ''' E1 (IsSub 0) and the vendor V1 (IsSub -1) share the Employee table. All the seeded memos
    ''' read 'old', so a test can tell a memo it saved from one left untouched.
    ''' </summary>
    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub, BQUser, EmpMemo) VALUES ('E1', 'Ann', 'Lee', 0, -1, 'old')")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub, EmpMemo) VALUES ('V1', 'Acme Supplies', -1, 'old')")
        Exec("INSERT INTO Client (ClientID, ClientCompany, ClientMemo) VALUES ('C1', 'Northwind', 'old')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectMemo) VALUES ('P1', 'Alpha Building', 'C1', 'old')")
        ' The main window survives from test to test (Dispose spares it), so it is shown only on
        ' the first run.
        If Not frmMain.DefInstance.Visible Then frmMain.DefInstance.Show()
        ' This is a field of the shared main window, so it is reset here rather than inheriting
        ' whatever an earlier test left in it.
        frmMain.DefInstance.fb_IgnoreToolClick = False
    End Sub

    ''' <summary>
    ''' Runs the query on the program's own connection and returns the first column of the first row
    ''' as text. Appending "" makes a missing row come back as an empty string, and a COUNT(*) of 1
    ''' comes back as "1", so asserts compare strings.
    ''' </summary>
    Private Shared Function Scalar(ByVal ps_Sql As String, ByVal ParamArray pa As Object()) As String
        Using lcmd As New OleDbCommand(ps_Sql, cnGlobal)
            For Each lo As Object In pa
                ' OleDb parameters are positional: the values bind to the '?' marks in the order
                ' given, and the name "?" plays no part.
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            Return CStr(lcmd.ExecuteScalar() & "")
        End Using
    End Function

    ''' <summary>Opens a screen as the main window's menus do: its child, shown in front.</summary>
    Private Shared Function Open(Of T As Form)(ByVal pf As T) As T
        ' The main window's own adoption step runs first. Then the screen is shown and brought in
        ' front, so it becomes ActiveMdiChild, which the export test relies on. DoEvents lets Load
        ' and the first paint finish before the test touches any control.
        frmMain.DefInstance.fp_AssignParent(pf)
        pf.Show()
        pf.BringToFront()
        Application.DoEvents()
        Return pf
    End Function

    ''' <summary>Clicks a tool of the screen's toolbar as the user does; False when it is greyed.</summary>
    Private Shared Function Click(ByVal pf As Form, ByVal ps_Key As String) As Boolean
        ' Walks every control depth-first with an explicit stack, looking in each ToolStrip for
        ' the item whose Tag is a ToolBase with the wanted key. The key is matched ignoring case,
        ' so "kNew" also finds "KNEW".
        Dim pending As New Stack(Of Control)(New Control() {pf})
        Do While pending.Count > 0
            Dim c As Control = pending.Pop()
            For Each child As Control In c.Controls
                pending.Push(child)
            Next
            If TypeOf c Is ToolStrip Then
                For Each item As ToolStripItem In CType(c, ToolStrip).Items
                    If TypeOf item.Tag Is ToolBase AndAlso String.Equals(CType(item.Tag, ToolBase).Key, ps_Key, StringComparison.OrdinalIgnoreCase) Then
                        ' A greyed tool is reported as False and is not clicked, which is how the
                        ' rights test proves a command is denied.
                        If Not item.Enabled Then Return False
                        item.PerformClick()
                        ' Pumps messages so the handler's boxes and refreshes finish before the
                        ' test checks the outcome.
                        Application.DoEvents()
                        Return True
                    End If
                Next
            End If
        Loop
        ' A key found on no strip fails the test outright instead of reading as a greyed tool.
        Throw New ArgumentException("No tool " & ps_Key & " on " & pf.Name)
    End Function

    ''' <summary>Answers a box as the user would: types the text into its box, then Yes or OK.</summary>
    Friend Shared Function Reply(ByVal ps_Text As String) As Action(Of Form)
        ' Collects every control of the box and puts the same text into each TextBox. It then
        ' clicks Yes if the box has one, otherwise OK, with "&" stripped so "&Yes" matches. A box
        ' with neither button is left open. For example, Reply("C2") answers the new-client ID
        ' prompt by typing C2 and pressing OK.
        Return Sub(lf As Form)
                   Dim la As New List(Of Control)
                   Dim pending As New Stack(Of Control)(New Control() {lf})
                   Do While pending.Count > 0
                       Dim c As Control = pending.Pop()
                       la.Add(c)
                       For Each child As Control In c.Controls
                           pending.Push(child)
                       Next
                   Loop
                   For Each lBox As TextBox In la.OfType(Of TextBox)()
                       lBox.Text = ps_Text
                   Next
                   Dim lButton As Button = la.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                   If lButton Is Nothing Then lButton = la.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                   lButton?.PerformClick()
               End Sub
    End Function

    ''' <summary>Types into the floating memo as the user does (the box has the focus).</summary>
    Private Shared Sub TypeMemo(ByVal pm As frmFloatingMemo, ByVal ps As String)
        ' Activating the memo window and focusing its box before setting Text puts the box in the
        ' same state a keystroke would; DoEvents lets the focus handlers run first.
        pm.Activate()
        pm.txtMemo.Focus()
        Application.DoEvents()
        pm.txtMemo.Text = ps
    End Sub

    <Fact>
    Public Sub ClientAddedInTheClientScreen_IsListed_AndItsMemoTypedInTheFloatingMemoIsSaved()
        ' kNew asks for the ID, and Reply answers C2. The company is then typed into the new grid
        ' row and Save is pressed. The grid then lists the seeded C1 and the new C2, and the ID
        ' box shows C2.
        Dim lf As frmClient = Open(frmClient.DefInstance)
        Using ld As New Dialogs() With {.Answer = Reply("C2")}
            Assert.True(Click(lf, "kNew"))
            lf.gridClient.ActiveRow.Cells("ClientCompany").Value = "Southpark"
            Assert.True(Click(lf, "kSave"))
            ' The ID prompt must be the only box raised; any warning during Save would make a
            ' second entry in Seen.
            Assert.Single(ld.Seen)
        End Using
        Assert.Equal("Southpark", Scalar("SELECT ClientCompany FROM Client WHERE ClientID='C2'"))
        Assert.Equal(2, lf.gridClient.Rows.Count)
        Assert.Equal("C2", lf.txtCliID.Text)

        ' The memo opened for C2 is saved only to C2, as the unchanged 'old' memo of C1 checks.
        Assert.True(Click(lf, "kMemo"))
        TypeMemo(lf.f_FloatingMemo, "Call on Mondays")
        Assert.True(Click(lf, "kSave"))
        ' Contains, rather than Equal, keeps the check independent of any other text stored
        ' alongside the typed note.
        Assert.Contains("Call on Mondays", Scalar("SELECT ClientMemo FROM Client WHERE ClientID='C2'"))
        Assert.Equal("old", Scalar("SELECT ClientMemo FROM Client WHERE ClientID='C1'"))
    End Sub

    <Fact>
    Public Sub AddingAClientWhoseIDIsTaken_IsRefused()
        ' The answer "c1" differs only in case from the seeded C1 and is still refused; the
        ' message quotes the ID as typed. Neither the grid nor the table gains a row.
        Dim lf As frmClient = Open(frmClient.DefInstance)
        Using ld As New Dialogs() With {.Answer = Reply("c1")}
            Assert.True(Click(lf, "kNew"))
            Assert.True(ld.Saw("'c1' already exists"))
        End Using
        Assert.Equal(1, lf.gridClient.Rows.Count)
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Client"))
    End Sub

    ''' <summary>Each screen whose memo floats: typed there, then kept when the screen's Save is clicked or the memo is closed.</summary>
    <Theory>
    <InlineData("frmEmp", "SELECT EmpMemo FROM Employee WHERE EmployeeID='E1'")>
    <InlineData("frmVendor", "SELECT EmpMemo FROM Employee WHERE EmployeeID='V1'")>
    <InlineData("frmProject", "SELECT ProjectMemo FROM Project WHERE ProjectID='P1'")>
    Public Sub MemoTypedInTheFloatingMemo_IsKept(ByVal ps_Screen As String, ByVal ps_Sql As String)
        ' Each screen named in the data is found as LanteVo.<name> in the program's assembly, and
        ' its shared DefInstance is opened.
        Dim lf As Form = Open(CType(GetType(frmMain).Assembly.GetType("LanteVo." & ps_Screen).GetProperty("DefInstance").GetValue(Nothing), Form))
        Assert.True(Click(lf, "kMemo"))
        ' The form's type is known only at run time, so its memo window is read from the
        ' f_FloatingMemo field by reflection.
        Dim lm As frmFloatingMemo = CType(lf.GetType().GetField("f_FloatingMemo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lf), frmFloatingMemo)
        TypeMemo(lm, "first edit")
        Assert.True(Click(lf, "kSave"))
        ' The memo window stays open after Save and is reused below. The second edit is typed into
        ' it, the window is closed, and only then is Save pressed, so the text must survive the
        ' close.
        Assert.Contains("first edit", Scalar(ps_Sql))
        TypeMemo(lm, "second edit")
        lm.Close()
        Assert.True(Click(lf, "kSave"))
        Assert.Contains("second edit", Scalar(ps_Sql))
    End Sub

    ''' <summary>Edit > Export of the main window writes the rows of the grid it names for the active screen.</summary>
    <Theory>
    <InlineData("frmEmp", "E1,Ann,")>
    <InlineData("frmVendor", "V1,")>
    <InlineData("frmClient", "C1,Northwind")>
    <InlineData("frmProject", "P1,Alpha Building")>
    <InlineData("frmActivity", "A1,Design")>
    <InlineData("frmFeeShed", "FS1,Standard")>
    <InlineData("frmCliCon", "Carl Contact")>
    <InlineData("frmBudg", "A1 - Design")>
    <InlineData("frmPO", "C2")>
    <InlineData("frmVendorBills", "VB-100")>
    Public Sub MainMenuExport_WritesTheRowsOfTheActiveScreensGrid(ByVal ps_Screen As String, ByVal ps_Row As String)
        ' Seeds one row for each screen in the data. For example, the budget screen shows its line
        ' as "A1 - Design", and the purchase-order screen lists the detail line's client, C2.
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription) VALUES ('A1', 'Design')")
        Exec("INSERT INTO FeeSchedule (FSID, FSName) VALUES ('FS1', 'Standard')")
        Exec("INSERT INTO ClientContact (ContactID, ClientID, ContactName) VALUES (?, 'C1', 'Carl Contact')", Guid.NewGuid())
        Exec("INSERT INTO Budget (BudgetID) VALUES ('B1')")
        Exec("INSERT INTO BudgetActivity (LineID, BudgetID, EmployeeID, ActivityID, BAHours) VALUES (?, 'B1', 'E1', 'A1', 40)", Guid.NewGuid())
        Exec("INSERT INTO PurchaseOrder (POID, VendorID, ClientID) VALUES ('PO1', 'V1', 'C1')")
        Exec("INSERT INTO PurchaseOrderDetail (LineID, POID, ClientID) VALUES (?, 'PO1', 'C2')", Guid.NewGuid())
        Exec("INSERT INTO VendorBill (BillID, VendorID, BillNumber, BillDate) VALUES (?, 'V1', 'VB-100', ?)", Guid.NewGuid(), Today)
        Dim lt As Type = GetType(frmMain).Assembly.GetType("LanteVo." & ps_Screen)
        Dim lp = lt.GetProperty("DefInstance")
        ' Screens without a DefInstance property are created with Activator.
        Dim lf As Form = Open(CType(If(lp IsNot Nothing, lp.GetValue(Nothing), Activator.CreateInstance(lt)), Form))
        ' The contacts screen is told through its CallFromMain property that the main window
        ' opened it.
        If ps_Screen = "frmCliCon" Then CallByName(lf, "CallFromMain", CallType.Let, True)
        ' Export works on the active child, so this assert makes a wrong active window fail here
        ' rather than in the file checks.
        Assert.Same(lf, frmMain.DefInstance.ActiveMdiChild)
        Dim ls_Dir As String = Path.GetTempPath()
        ' Any CSV for this screen already in the temp folder is noted first, so Except finds only
        ' the file this export writes, and Single fails on none or on several.
        Dim la_Before As String() = Directory.GetFiles(ls_Dir, ps_Screen & "_*.csv")
        Using ld As New Dialogs()
            ' Calls the main window's Edit handler with the kExportToExcel tool of its MainMenu,
            ' just as a menu click passes it.
            frmMain.DefInstance.mnuEdit(frmMain.DefInstance.MainMenu, New ToolClickEventArgs(frmMain.DefInstance.MainMenu.Tools("kExportToExcel"), Nothing))
        End Using
        Dim ls_File As String = Directory.GetFiles(ls_Dir, ps_Screen & "_*.csv").Except(la_Before).Single()
        Dim la_Lines As String() = File.ReadAllLines(ls_File)
        File.Delete(ls_File)
        ' A header and exactly one data row. For frmEmp, that means the file holds E1 and not the
        ' vendor V1 kept in the same table.
        Assert.Equal(2, la_Lines.Length)
        Assert.Contains(ps_Row, la_Lines(1))
    End Sub

    ''' <summary>The chart of accounts' merge (frmGenDialog, COA) moves every use of the account through frmChange.fp_changeCOA, then drops it.</summary>
    <Fact>
    Public Sub AccountMerge_MovesTheAccountsUsesToTheOtherAccount_AndDropsIt()
        ' 41000 is merged into 40000. 41010 is a sub-account of 41000, the activity uses 41000 as
        ' both income and expense account, and 41000 has one transaction line. The 12000 line is
        ' there to prove that other accounts are left alone.
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, IsSystemType) VALUES ('40000', 8, 'Fees', 0, 0)")
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, IsSystemType) VALUES ('41000', 8, 'Other Fees', 0, 0)")
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, ParentAccountID, IsInActive, IsSystemType) VALUES ('41010', 8, 'Sub Fees', '41000', 0, 0)")
        Exec("INSERT INTO Activity (ActivityID, IncomeAccountID, ExpenseAccountID) VALUES ('A1', '41000', '41000')")
        Exec("INSERT INTO TransactionDetail (AccountID) VALUES ('41000')")
        Exec("INSERT INTO TransactionDetail (AccountID) VALUES ('12000')")
        ' The dialog is given the account to merge and its type as one comma-joined string.
        Using lf As New frmGenDialog(frmGenDialog.DlgType.COA, "41000,8")
            lf.Show()
            Application.DoEvents()
            ' The user highlights the account in the list and picks it.
            lf.cmbMergeAccountID.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("AccountID").Value & "" = "40000").Activate()
            lf.cmbMergeAccountID.Value = "40000"
            Assert.True(Click(lf, "kOK"))
            Assert.Equal(DialogResult.OK, lf.DialogResult)
        End Using
        ' The merged account is gone, and its sub-account, both activity columns and its
        ' transaction line now point at 40000; the 12000 line is unchanged.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID='41000'"))
        Assert.Equal("40000", Scalar("SELECT ParentAccountID FROM AccountList WHERE AccountID='41010'"))
        Assert.Equal("40000", Scalar("SELECT IncomeAccountID FROM Activity"))
        Assert.Equal("40000", Scalar("SELECT ExpenseAccountID FROM Activity"))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM TransactionDetail WHERE AccountID='40000'"))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM TransactionDetail WHERE AccountID='12000'"))
        ' Nothing is moved onto the account itself.
        Assert.False(Global.LanteVo.My.MyProject.Forms.frmChange.fp_changeCOA("40000", "40000", False))
    End Sub

    ''' <summary>Settings > Utilities > Change IDs: a client's new ID everywhere it is used, its to-dos and files included.</summary>
    <Fact>
    Public Sub ChangeClientID_RenamesTheClientWhereverItIsUsed()
        ' Both to-dos link to 'C1'. Only the row with EntryType 2 belongs to the client, and only
        ' that row may be renamed.
        Exec("INSERT INTO ToDoTable (ToDoID, TaskNumber, LinkedRecordID, EntryType) VALUES (?, 1, 'C1', 2)", Guid.NewGuid())
        ' A project's to-do whose project is also called C1 is not the client's.
        Exec("INSERT INTO ToDoTable (ToDoID, TaskNumber, LinkedRecordID, EntryType) VALUES (?, 2, 'C1', 1)", Guid.NewGuid())
        ' Reply("") presses Yes or OK on any box, accepting the confirmation without typing
        ' anything.
        Using lf As New frmChange, ld As New Dialogs(GetType(frmChange)) With {.Answer = Reply("")}
            lf.Show()
            lf.optClient.Checked = True
            lf.cmbOldID.Value = "C1"
            lf.txtNewID.Text = "C7"
            Application.DoEvents()
            Assert.True(Click(lf, "kOK"))
            Assert.True(ld.Saw("Client ID 'C1' was changed to 'C7'"))
        End Using
        Assert.Equal("C7", Scalar("SELECT ClientID FROM Client"))
        Assert.Equal("C7", Scalar("SELECT ClientID FROM Project WHERE ProjectID='P1'"))
        Assert.Equal("C7", Scalar("SELECT LinkedRecordID FROM ToDoTable WHERE TaskNumber=1"))
        Assert.Equal("C1", Scalar("SELECT LinkedRecordID FROM ToDoTable WHERE TaskNumber=2"))
    End Sub

    ''' <summary>
    ''' Rights set in the security screen (module 6 clients: open but not edit, add or delete; main
    ''' flag 59: no account reconciliation) grey the client screen's commands for that user and
    ''' keep the user's password.
    ''' </summary>
    <Fact>
    Public Sub RightsSetInTheSecurityScreen_GreyWhatTheUserMayNotDo()
        ' The module 0 row holds E1's encrypted password followed by "|1". The login check below
        ' proves that saving rights keeps the password part.
        Exec("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 0, ?)", DoEncrypt("secret") & "|1")
        Dim lf As frmSecurity = Open(frmSecurity.DefInstance)
        lf.cmbEmployee.Value = "E1"
        ' Unticks Clients flags 1 to 3 and Main flag 59. Traced into the saved string for module
        ' 6, flag 0 stays 1, flags 1 to 3 become 0, and the rest stay 1, giving
        ' "1|0|0|0|1|1|1|1|1".
        For Each lRow In lf.gridSecurity.Rows
            Dim ls As String = lRow.Cells("Module").Value & ":" & lRow.Cells("Flag").Value
            If ls = "Clients:1" OrElse ls = "Clients:2" OrElse ls = "Clients:3" OrElse ls = "Main:59" Then lRow.Cells("Allowed").Value = False
        Next
        Assert.True(Click(lf, "kSave"))
        lf.Close()
        Assert.Equal("1|0|0|0|1|1|1|1|1", Scalar("SELECT Settings FROM SecurityTable WHERE EmployeeID='E1' AND ModuleID=6"))
        Assert.Equal("E1", gf_CheckLogin("E1", "secret"))

        ' The user and the security flag are set before the arrays are filled, so the arrays hold
        ' E1's rights. Dispose puts both globals back.
        gs_UserID = "E1"
        gb_SecurityOn = True
        gp_fillSecurityArrays()
        Dim lc As frmClient = Open(frmClient.DefInstance)
        ' Open stays allowed: the screen still lists the one client, while New and Delete are
        ' greyed and the grid and memo cannot be edited.
        Assert.Equal(1, lc.gridClient.Rows.Count)
        Assert.False(Click(lc, "kNew"))
        Assert.False(Click(lc, "kDelete"))
        Assert.Equal(Infragistics.Win.DefaultableBoolean.False, lc.gridClient.DisplayLayout.Override.AllowUpdate)
        Assert.True(lc.txtCliMemo.ReadOnly)
        ' A denied form may raise a box, and the Dialogs scope catches it.
        Using ld As New Dialogs()
            Assert.False(gf_SecurityAllowOpenForm("frmAPAccountReconciliation"))
            Assert.True(gf_SecurityAllowOpenForm("frmAPDeposits"))
        End Using
    End Sub

    ''' <summary>The main window's daily check opens the user's due schedules of active projects; processing one moves it on by its interval.</summary>
    <Fact>
    Public Sub DailyCheck_OpensTheUsersDueRecurringSchedules_AndProcessingMovesOneOn()
        ' Two schedules for P1 are due since yesterday with an interval of 7, one for SUPERVISOR
        ' (the current user) and one for E1. The timer's check should list only SUPERVISOR's, and
        ' processing it moves only that counter from 0 to 7.
        Exec("UPDATE Project SET ProjectStatus='Active'")
        Exec("INSERT INTO RecurringSchedules (TransactionID, EmployeeID, ProjectID, StartDate, ProcessCounter, RecurOption, RecurValue, RecurInterval, isInActive) VALUES (?, 'SUPERVISOR', 'P1', ?, 0, 1, 0, 7, 0)", Guid.NewGuid(), Today.AddDays(-1))
        Exec("INSERT INTO RecurringSchedules (TransactionID, EmployeeID, ProjectID, StartDate, ProcessCounter, RecurOption, RecurValue, RecurInterval, isInActive) VALUES (?, 'E1', 'P1', ?, 0, 1, 0, 7, 0)", Guid.NewGuid(), Today.AddDays(-1))
        frmMain.DefInstance.tmrRecurring.Enabled = True
        Dim lf As frmRecurringSchedule = Nothing
        ' Messages are pumped until the schedule window appears or ten seconds pass, so a timer
        ' that never fires fails at NotNull instead of hanging.
        Dim ld_Until As Date = Now.AddSeconds(10)
        Do While lf Is Nothing AndAlso Now < ld_Until
            Application.DoEvents()
            lf = Application.OpenForms.OfType(Of frmRecurringSchedule)().FirstOrDefault()
        Loop
        Assert.NotNull(lf)
        Assert.Equal(1, lf.gridSchedules.Rows.Count)
        Assert.True(Click(lf, "kProcess"))
        Assert.Equal("7", Scalar("SELECT ProcessCounter FROM RecurringSchedules WHERE EmployeeID='SUPERVISOR'"))
        Assert.Equal("0", Scalar("SELECT ProcessCounter FROM RecurringSchedules WHERE EmployeeID='E1'"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenForms is copied with ToList first, because disposing a form changes the collection
        ' being enumerated; frmMain is kept for the next test.
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name <> "frmMain").ToList()
            lf.Dispose()
        Next
        gs_UserID = "SUPERVISOR"
        gb_SecurityOn = False
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
