' Drives frmChartOfAccounts and frmAPDeposits as a user would, with xUnit facts. Each test calls
' Company for a freshly seeded company, opens a screen through Shown, acts on it through Click,
' Type and Raise, and checks the database through Scalar and the account balances. A Dialogs block
' records the message texts raised inside it (Seen, Saw) and answers them through its Answer,
' usually built by Pressing. Driving fills in a modal child window that a tool opens. Company sets
' gb_NonMdi and Dispose clears it, so every test starts and ends in the same mode.
Imports System.Data.OleDb
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The chart of accounts (frmChartOfAccounts) and bank deposits (frmAPDeposits) as the Accounting
''' menu opens them, on a new company (with the account types and fixed accounts it starts with),
''' bank account 1010, income account 40000 and client C1's payments 1 ($100 check) and 2 ($50
''' cash) received.
''' </summary>
Public Class AccountsTests
    Implements IDisposable

    ''' <summary>
    ''' The values bind in order to the ? placeholders, because OleDb matches parameters by
    ''' position, not by name. The result is the first column of the first row, or Nothing when no
    ''' row matches.
    ''' </summary>
    Private Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cmd As New OleDbCommand(sql, cnGlobal)
            For Each v As Object In values
                cmd.Parameters.AddWithValue("?", v)
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The company; the screens open as windows of their own (not inside a main window). On SQL
    ''' Server: a new database made by the SQL Server dialog on the stand-in's server, and opened.
    ''' </summary>
    Private Shared Sub Company(Optional ByVal pbSqlServer As Boolean = False)
        TestCompany.Open()
        If pbSqlServer Then
            ' NewDatabase makes the dialog create a database. The Guid in its name gives every run
            ' its own database, clicking kOK runs the creation, and gf_OpenSQLCompany must then
            ' open it.
            Using s As New frmSSDB With {.NewDatabase = True}
                s.txtServer.Text = "OFFICE\SQLEXPRESS"
                s.txtDatabase.Text = "Co " & Guid.NewGuid().ToString("N")
                ClickTool(s, "kOK")
            End Using
            Assert.True(gf_OpenSQLCompany())
        End If
        ' Makes the screens open as windows of their own; Dispose sets it back.
        gb_NonMdi = True
        gp_FloodCustomLabels("ALL")
        ' Account 1010 (type 2) is the bank the deposit tests use, and 40000 (type 8) is the
        ' income account the chart tests edit, merge and delete.
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1010', 2, 'Checking', 0, 0), ('40000', 8, 'Fees', 0, 0)")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Acme', 'Active')")
        ' Payments of 100 and 50, both non-legacy and not tied to a transaction, so undeposited
        ' funds start at 150, as the deposit tests assert.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef, IsLegacy) VALUES ('1', 'C1', ?, 100, '1', 'CHK-11', 0)", Today)
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, PayRef, IsLegacy) VALUES ('2', 'C1', ?, 50, '2', '', 0)", Today)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gb_NonMdi = False
    End Sub

    Private Shared Function Shown(Of T As {Form, New})() As T
        Dim f As New T
        ' Show is not modal; DoEvents lets Load and the queued events finish before the test
        ' touches any control.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Clicks a tool on the screen's toolbar (or in one of its menus), as the user does.</summary>
    Private Shared Sub Click(ByVal f As Form, ByVal key As String)
        ' The tool is found through each item's Tag, with the key matched case-insensitively.
        ' First throws when no item carries that key, which fails the test. DoEvents then runs
        ' what the click queued.
        Items(f).First(Function(i) TypeOf i.Tag Is ToolBase AndAlso String.Equals(CType(i.Tag, ToolBase).Key, key, StringComparison.OrdinalIgnoreCase)).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first and yields the items of every ToolStrip found.
    ''' </summary>
    Private Shared Iterator Function Items(ByVal c As Control) As IEnumerable(Of ToolStripItem)
        If TypeOf c Is ToolStrip Then
            For Each i As ToolStripItem In Walk(CType(c, ToolStrip).Items) : Yield i : Next
        End If
        For Each child As Control In c.Controls
            For Each i As ToolStripItem In Items(child) : Yield i : Next
        Next
    End Function

    ''' <summary>
    ''' Yields each item before the items of its drop-down, at any depth, so menu entries are found
    ''' as well as buttons.
    ''' </summary>
    Private Shared Iterator Function Walk(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        For Each i As ToolStripItem In items
            Yield i
            If TypeOf i Is ToolStripDropDownItem Then
                For Each j As ToolStripItem In Walk(CType(i, ToolStripDropDownItem).DropDownItems) : Yield j : Next
            End If
        Next
    End Function

    ''' <summary>Types into a box: it takes the focus from the box before it, whose value its binding keeps.</summary>
    Private Shared Sub Type(ByVal f As Form, ByVal c As Control, ByVal text As String)
        ' Writes the bindings of the box that is losing the focus back to their source, as leaving
        ' a bound box would. The box typed last holds its value only in Text until the next Type
        ' call or the screen reads it.
        If f.ActiveControl IsNot Nothing Then
            For Each b As Binding In f.ActiveControl.DataBindings : b.WriteValue() : Next
        End If
        f.ActiveControl = c
        c.Text = text
    End Sub

    ''' <summary>Runs one of the form's own event handlers, as the control would raise it.</summary>
    Private Shared Sub Raise(ByVal f As Form, ByVal handler As String, ByVal e As Object)
        ' NonPublic finds the form's private handlers, which receive a Nothing sender. A misspelt
        ' name makes GetMethod return Nothing, so Invoke then throws and the test fails.
        f.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {Nothing, e})
        Application.DoEvents()
    End Sub

    Private Shared Function Row(ByVal grid As UltraGridBase, ByVal key As String, ByVal value As String) As UltraGridRow
        ' Compares the cell as text, with Nothing read as "". It returns Nothing when no row
        ' matches, which the tests use to assert that a row is absent.
        Return grid.Rows.FirstOrDefault(Function(r) CStr(r.Cells(key).Value & "") = value)
    End Function

    ''' <summary>
    ''' Fills in and confirms the first dialog of type T that shows (once, from its own timer). The
    ''' dialogs are left without owner, as Mono's finalizer of an undisposed owned form lays its owner out.
    ''' </summary>
    Private Shared Function Driving(Of T As Form)(ByVal action As Action(Of T)) As Timer
        ' A Windows Forms timer ticks on the UI thread, including inside the modal loop of the
        ' tool that opened T, so the action runs while that dialog waits. The timer stops before
        ' the action, so the action runs once; the caller disposes it through Using.
        Dim lt As New Timer With {.Interval = 50}
        AddHandler lt.Tick, Sub()
                                Dim lf As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                If lf Is Nothing Then Exit Sub
                                lt.Stop()
                                action(lf)
                                lf.Owner = Nothing
                            End Sub
        lt.Start()
        Return lt
    End Function

    ''' <summary>An answer for the Dialogs watcher: the button so captioned, where the box has one.</summary>
    Private Shared Function Pressing(ByVal caption As String) As Action(Of Form)
        Return Sub(box)
                   ' Replace drops the mnemonic ampersand, so "&Yes" matches "Yes". The ?. leaves
                   ' a box without that button unanswered instead of throwing.
                   box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = caption)?.PerformClick()
                   box.Owner = Nothing
               End Sub
    End Function

    Private Shared Function Balance(ByVal id As String) As Double
        Return mdlAP.gf_AccountBalance(id)
    End Function

    ''' <summary>The text of the report shown under that title, whose window it then closes.</summary>
    Private Shared Function Report(ByVal title As String) As String
        ' LastOrDefault takes the most recently opened window with that title. The return value is
        ' assigned before Close, so the text survives the window.
        Dim lf As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Text = "Report - " & title)
        If lf Is Nothing Then Return Nothing
        Report = lf.Controls("txtReport").Text
        lf.Close()
    End Function

    ' ---- chart of accounts ----

    ''' <summary>Adds an account through New, as the user fills it in, and saves it.</summary>
    Private Shared Sub AddAccount(ByVal f As frmChartOfAccounts, ByVal kind As String, ByVal no As String, ByVal name As String, ByVal opening As String)
        ' The account type is chosen first and its drop-down closed so the type's handlers run.
        ' The number is typed last, so typing it commits the opening balance through the binding
        ' of the box before it.
        Click(f, "kTBNew")
        f.cmbAccountType.SelectedRow = f.cmbAccountType.Rows.First(Function(r) r.Cells("AccountTypeName").Text = kind)
        f.cmbAccountType.PerformAction(UltraComboAction.CloseDropdown)
        Type(f, f.txtAccountName, name)
        Type(f, f.txtOpeningBalance, opening)
        Type(f, f.txtAccountNo, no)
        Using d As New Dialogs()
            Click(f, "kSave")
            ' The save must pass without raising any message box.
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub NewAccountWithOpeningBalanceShowsIt()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        AddAccount(f, "Bank", "1099", "Savings", "500")
        ' An opening of 500 on a bank account appears as the stored OpenBalance, on 1099 and on
        ' 30000 in the grid, as the ending balance of the reconciliation tied to the account's
        ' detail, and as a deposit into 1099.
        Assert.Equal(500.0, CDbl(Scalar("SELECT OpenBalance FROM AccountList WHERE AccountID = '1099'")))
        Assert.Equal(500.0, CDbl(Row(f.gridChartOfAccounts, "AccountID", "1099").Cells("ShowBalance").Value))
        Assert.Equal(500.0, CDbl(Row(f.gridChartOfAccounts, "AccountID", "30000").Cells("ShowBalance").Value))
        Assert.Equal(500.0, CDbl(Scalar("SELECT EndingBalance FROM Reconciliation WHERE ReconID = (SELECT ReconID FROM APTransactionDetails WHERE ThisAccountID = '1099')")))
        Assert.Equal(500.0, CDbl(Scalar("SELECT DepositTotal FROM Deposit WHERE DepositToAccountID = '1099'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub OpeningBalanceWithADecimalCommaIsSavedWhereTheCultureWritesOne()
        Dim lo_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE, "12,5" means 12.5. The Finally block restores the thread's culture so later
        ' tests run as before.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Company()
            Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
            AddAccount(f, "Bank", "1099", "Savings", "12,5")
            ' The 12.5 lands on 30000 and in a deposit of 12.5 from 30000 into 1099.
            Assert.Equal(12.5, CDbl(Scalar("SELECT OpenBalance FROM AccountList WHERE AccountID = '30000'")))
            Assert.Equal(12.5, CDbl(Scalar("SELECT DepositTotal FROM Deposit WHERE DepositToAccountID = '1099'")))
            Assert.Equal(12.5, CDbl(Scalar("SELECT Amount FROM DepositDetails WHERE DepositFromAccountID = '30000'")))
            f.Close()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = lo_Culture
        End Try
    End Sub

    <Fact>
    Public Sub OpeningBalanceOfACreditAccountIsACreditBalance()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        AddAccount(f, "Credit Card", "2100", "Visa", "300")
        ' A credit card opening of 300 gives a balance of -300 and puts +300 on 30000, while the
        ' grid shows 300. No deposit is written for a non-bank account.
        Assert.Equal(-300.0, Balance("2100"))
        Assert.Equal(300.0, Balance("30000"))
        Assert.Equal(300.0, CDbl(Row(f.gridChartOfAccounts, "AccountID", "2100").Cells("ShowBalance").Value))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Deposit")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ChartListsByTypeAndNumberAndFindGoesToTheAccount()
        Company()
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1005', 2, 'Petty Cash', 0, 0)")
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        ' Each row becomes a two-digit type followed by its ID, so "02 1005" must sort before "02
        ' 1010" and both before "08 40000".
        Dim listed As String() = f.gridChartOfAccounts.Rows.Select(Function(r) CInt(r.Cells("AccountTypeID").Value).ToString("00") & " " & CStr(r.Cells("AccountID").Value)).ToArray()
        Assert.Equal(listed.OrderBy(Function(k) k, StringComparer.Ordinal), listed)
        Assert.Contains("02 1005", listed)
        Dim search As TextBoxTool = CType(f.TB.Tools("kSearch"), TextBoxTool)
        search.Text = "Fees"
        Click(f, "kGo")
        ' The search for "Fees" finds 40000 by its name. The search for "9999" only shows a
        ' message, and the active row stays on 40000.
        Assert.Equal("40000", f.gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "")
        Using d As New Dialogs()
            search.Text = "9999"
            Click(f, "kGo")
            Assert.True(d.Saw("That Account doesn't appear listed in the currently viewable list"))
        End Using
        Assert.Equal("40000", f.gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "")
        f.Close()
    End Sub

    <Fact>
    Public Sub EditRenamesTheAccount()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        ' Row 1010 is selected but 40000 is active, and Edit, Back and the later save all act on
        ' the active row.
        Row(f.gridChartOfAccounts, "AccountID", "1010").Selected = True
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "40000")
        Click(f, "kEdit")
        Click(f, "kBack")
        Assert.Equal("40000", f.gridChartOfAccounts.ActiveRow.Cells("AccountID").Value & "")
        Click(f, "kEdit")
        Type(f, f.txtAccountName, "Consulting Fees")
        Click(f, "kSave")
        Assert.Equal("Consulting Fees", Scalar("SELECT AccountName FROM AccountList WHERE AccountID = '40000'"))
        ' The saved 40000 carries ExcludeFromBalanceSheet = -1 (True).
        Assert.Equal(-1, CInt(Scalar("SELECT ExcludeFromBalanceSheet FROM AccountList WHERE AccountID = '40000'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub NewAccountKeptAtTheCancelPromptIsStillNewWhenSaved()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        Click(f, "kTBNew")
        f.cmbAccountType.SelectedRow = f.cmbAccountType.Rows.First(Function(r) r.Cells("AccountTypeName").Text = "Bank")
        f.cmbAccountType.PerformAction(UltraComboAction.CloseDropdown)
        Type(f, f.txtAccountName, "Savings")
        Type(f, f.txtAccountNo, "1010")
        Using d As New Dialogs()
            ' Cancel at the cancel prompt keeps the new entry. Saving it with 1010, which is
            ' already used, must then report the duplicate, and closing is answered No.
            d.Answer = Pressing("Cancel")
            Click(f, "kCancel")
            d.Answer = Nothing
            Click(f, "kSave")
            Assert.True(d.Saw("is already being used"), String.Join("|", d.Seen))
            d.Answer = Pressing("No")
            f.Close()
        End Using
        ' 1010 keeps its original name, so the refused save changed nothing.
        Assert.Equal("Checking", Scalar("SELECT AccountName FROM AccountList WHERE AccountID = '1010'"))
    End Sub

    <Fact>
    Public Sub NewAccountNumberWithAnApostropheStillListsTheParentAccounts()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        Click(f, "kTBNew")
        ' The apostrophe in the typed number must not break the parent-account list, which must
        ' still offer 1010.
        Type(f, f.txtAccountNo, "1010'A")
        Dim lo_Bank As UltraGridRow = f.cmbAccountType.Rows.First(Function(r) r.Cells("AccountTypeName").Text = "Bank")
        f.cmbAccountType.SelectedRow = lo_Bank
        f.cmbAccountType.ActiveRow = lo_Bank
        f.cmbAccountType.PerformAction(UltraComboAction.CloseDropdown)
        Assert.NotNull(Row(f.cmbSubAccount, "AccountID", "1010"))
        Using d As New Dialogs()
            d.Answer = Pressing("No")
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesAnUnusedAccountOnly()
        Company()
        ' 1011 is a level-1 sub-account of 1010 and does not show in the grid. 6000 gets an entry
        ' before the closing date and 40000 one after it, and gp_GetCompanyInfo reloads that date.
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, ParentAccountID, IsInActive, AccountLevel) VALUES ('1011', 2, 'Sub', '1010', 0, 1)")
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('6000', 8, 'Rent', 0, 0), ('6100', 8, 'Postage', 0, 0)")
        Exec("INSERT INTO Company (CompanyID, ClosingDate) VALUES (1, ?)", #12/31/2025#)
        Exec("INSERT INTO TransactionDetail (AccountID, [Date]) VALUES ('6000', ?), ('40000', ?)", #6/1/2025#, #2/1/2026#)
        gp_GetCompanyInfo(False)
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        Assert.Null(Row(f.gridChartOfAccounts, "AccountID", "1011"))
        Using d As New Dialogs()
            d.Answer = Pressing("No")
            ' Answering No leaves both accounts; one prompt is counted for each.
            For Each id As String In {cUnDepositedFundAccount, "40000"}
                f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", id)
                f.gridChartOfAccounts.Selected.Rows.Clear()
                Click(f, "kDelete")
            Next
            Assert.Equal(2, d.Seen.Count)
            d.Answer = Pressing("Yes")
            ' With Yes, each refusal has its own message: a system account, entries (40000),
            ' sub-accounts (1010) and an entry within the closing date (6000). Only 6100 is
            ' deleted, so four of the five accounts remain.
            For Each id As String In {cUnDepositedFundAccount, "40000", "1010", "6000", "6100"}
                f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", id)
                f.gridChartOfAccounts.Selected.Rows.Clear()
                Click(f, "kDelete")
            Next
            Assert.True(d.Saw("cannot be deleted as it is a System Account"))
            Assert.True(d.Saw("Account number 40000 cannot be deleted as it has some transaction(s) associated with it."))
            Assert.True(d.Saw("not deleted because they had sub-accounts"))
            Assert.True(d.Saw("Account number 6000 cannot be deleted because one or more entry(s) falls within the closing date"))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = '6100'")))
        Assert.Equal(4, CInt(Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID IN ('1010', '6000', '40000', ?)", cUnDepositedFundAccount)))
        Assert.Null(Row(f.gridChartOfAccounts, "AccountID", "6100"))
        f.Close()
    End Sub

    <Fact>
    Public Sub DeleteOfSeveralThatStopsAtAnAccountWithEntriesListsNoDeletedOne()
        Company()
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('6100', 6, 'Postage', 0, 0)")
        Exec("INSERT INTO TransactionDetail (AccountID, [Date]) VALUES ('40000', ?)", #2/1/2026#)
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "6100")
        f.gridChartOfAccounts.Selected.Rows.Clear()
        Row(f.gridChartOfAccounts, "AccountID", "6100").Selected = True
        Row(f.gridChartOfAccounts, "AccountID", "40000").Selected = True
        Using d As New Dialogs()
            ' The answer depends on the latest text: No to a merge offer and Yes to anything else.
            ' 6100 is deleted while 40000 is refused.
            d.Answer = Sub(box) Pressing(If(d.Seen.Last().Contains("merge"), "No", "Yes")).Invoke(box)
            Click(f, "kDelete")
            Assert.True(d.Saw("Account number 40000 cannot be deleted"))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = '6100'")))
        Assert.Null(Row(f.gridChartOfAccounts, "AccountID", "6100"))
        f.Close()
    End Sub

    <Fact>
    Public Sub MergeOnSqlServerAsksNothingOfAnUnlinkedAccount()
        Company(True)
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "40000")
        Using d As New Dialogs()
            Click(f, "kMerge")
            ' On SQL Server, Merge opens its dialog but must not ask the linked-account question.
            Assert.True(d.Saw("Merge Account"), String.Join("|", d.Seen))
            Assert.False(d.Saw("linked to Accounting Software"))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub MergeMovesTheEntriesToTheOtherAccount()
        Company()
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, IsInActive, AccountLevel) VALUES ('1020', 2, 'Old Bank', 0, 0)")
        Exec("INSERT INTO APTransactionDetails (APTransDetailID, ThisAccountID, DebitAccountID, DebitAmount) VALUES (?, '1020', '1020', 70)", Guid.NewGuid())
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "1020")
        ' The timer picks 1010 as the target in the merge window and confirms it, and Yes answers
        ' the confirmation. 1020 is then gone and its 70 sits on 1010.
        Using t As Timer = Driving(Of frmGenDialog)(Sub(g)
                                                        Dim r As UltraGridRow = Row(g.cmbMergeAccountID, "AccountID", "1010")
                                                        g.cmbMergeAccountID.ActiveRow = r
                                                        g.cmbMergeAccountID.SelectedRow = r
                                                        Click(g, "kOK")
                                                    End Sub), d As New Dialogs(GetType(frmGenDialog))
            d.Answer = Pressing("Yes")
            Click(f, "kMerge")
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = '1020'")))
        Assert.Equal(70.0, Balance("1010"))
        Assert.Equal(70.0, CDbl(Row(f.gridChartOfAccounts, "AccountID", "1010").Cells("ShowBalance").Value))
        f.Close()
    End Sub

    <Fact>
    Public Sub ChangeIDRenamesTheAccountEverywhere()
        Company()
        Exec("INSERT INTO APTransactionDetails (APTransDetailID, ThisAccountID, DebitAccountID, DebitAmount) VALUES (?, '1010', '1010', 70)", Guid.NewGuid())
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "1010")
        ' The new ID 1015 is typed into the change window, and the balance of 70 follows the
        ' account.
        Using t As Timer = Driving(Of frmChange)(Sub(c)
                                                     c.txtNewID.Text = "1015"
                                                     Click(c, "kOK")
                                                 End Sub), d As New Dialogs(GetType(frmChange))
            d.Answer = Pressing("Yes")
            Click(f, "kChange")
        End Using
        Assert.Equal(70.0, Balance("1015"))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM AccountList WHERE AccountID = '1015'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub RegisterListsTheAccountsLinesAndQuickReportTheOthers()
        Company()
        Exec("INSERT INTO APTransactionDetails (APTransDetailID, ThisAccountID, DebitAccountID, DebitAmount, TransactionDate) VALUES (?, '1010', '1010', 70, ?)", Guid.NewGuid(), Today)
        Exec("INSERT INTO APTransactionDetails (APTransDetailID, ThisAccountID, CreditAccountID, CreditAmount, TransactionDate) VALUES (?, '1010', '1010', 20, ?)", Guid.NewGuid(), Today.AddDays(1))
        Exec("INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, ParentAccountID, IsInActive, AccountLevel) VALUES ('40100', 8, 'Sub', '40000', 0, 1), ('40110', 8, 'Sub Sub', '40100', 0, 2)")
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "1010")
        Click(f, "kOpenRegister")
        Dim r As frmAccountRegister = Application.OpenForms.OfType(Of frmAccountRegister)().Last()
        ' The register runs in date order: a debit of 70, then a credit of 20, giving 70 and 50.
        Assert.Equal({70D, 50D}, r.gridRegister.Rows.Cast(Of UltraGridRow)().Select(Function(x) CDec(x.Cells("Balance").Value)).ToArray())
        r.Close()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "40000")
        Raise(f, "gridChartOfAccounts_DoubleClickRow", Nothing)
        Dim q As String = Report("Account Quick Report")
        Assert.Contains("{AccountList.AccountID}='40000'", q)
        ' The quick report for 40000 also covers 40110, which is reached through 40100.
        Assert.Contains("{AccountList.AccountID}='40110'", q)
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "1010")
        Raise(f, "cmdOpeningBal_Click", EventArgs.Empty)
        r = Application.OpenForms.OfType(Of frmAccountRegister)().Last()
        ' The opening-balance button opens the register for 1010 with its two lines.
        Assert.Equal(2, r.gridRegister.Rows.Count)
        r.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub ReconcileOpensForTheAccountAndPrintShowsTheChart()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "1010")
        Click(f, "kReconcile")
        Dim r As frmAPAccountReconciliation = Application.OpenForms.OfType(Of frmAPAccountReconciliation)().Single()
        ' Reconcile opens the reconciliation with the active account already chosen.
        Assert.Equal("1010", r.cmbAccounts.Value & "")
        r.Close()
        Click(f, "kPrint")
        Assert.NotNull(Report("Chart of Accounts"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksToSave()
        Company()
        Dim f As frmChartOfAccounts = Shown(Of frmChartOfAccounts)()
        f.gridChartOfAccounts.ActiveRow = Row(f.gridChartOfAccounts, "AccountID", "40000")
        Click(f, "kEdit")
        Type(f, f.txtAccountName, "Fees 2")
        Dim asked As String = ""
        Using d As New Dialogs()
            ' Each prompt's label text is added to asked, with "|" appended after it. The first
            ' prompt is answered Cancel, so the window stays open. The second finds a "|" already
            ' in asked and answers Ok, so the change is saved and the window closes.
            d.Answer = Sub(box)
                           asked &= String.Join(" ", box.Controls.OfType(Of Label)().Select(Function(l) l.Text))
                           Pressing(If(asked.Contains("|"), "Ok", "Cancel")).Invoke(box)
                           asked &= "|"
                       End Sub
            f.Close()
            Assert.False(f.IsDisposed)
            f.Close()
        End Using
        Assert.Contains("Do you want to save the changes made in Chart of Accounts?", asked)
        Assert.True(f.IsDisposed)
        Assert.Equal("Fees 2", Scalar("SELECT AccountName FROM AccountList WHERE AccountID = '40000'"))
    End Sub

    ' ---- deposits ----

    Private Shared Function Deposits() As frmAPDeposits
        Dim f As frmAPDeposits = Shown(Of frmAPDeposits)()
        ' Choosing bank 1010 and running DoEvents lets the screen finish reacting to the bank
        ' before the tests read its grids.
        f.cmbBankAccount.SelectedRow = Row(f.cmbBankAccount, "AccountID", "1010")
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Previous(ByVal f As frmAPDeposits) As UltraGrid
        ' The previous-deposits grid is read through reflection, because the property is not
        ' public.
        Return CType(f.GetType().GetProperty("gridPreviousDeposits", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), UltraGrid)
    End Function

    <Fact>
    Public Sub DepositOfTwoPaymentsMovesThemToTheBankAndDeletingItRestoresThem()
        Company()
        ' Both seeded payments wait in undeposited funds, 100 plus 50.
        Assert.Equal(150.0, Balance(cUnDepositedFundAccount))
        Dim f As frmAPDeposits = Deposits()
        Click(f, "kSelectAll")
        Click(f, "kApply")
        Assert.Equal(150.0, Balance("1010"))
        Assert.Equal(0.0, Balance(cUnDepositedFundAccount))
        Assert.Equal(150.0, CDbl(Scalar("SELECT DepositTotal FROM Deposit")))
        ' The deposit moves 150 from undeposited funds to 1010, and both payments are listed in
        ' its details.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM DepositDetails WHERE PayID IN ('1', '2')")))
        Assert.Equal(0, f.gridUnDepositedPayments.Rows.Count)
        Dim g As UltraGrid = Previous(f)
        Assert.Equal(150.0, CDbl(g.Rows(0).Cells("DepositTotal").Value))

        f.utcDeposits.Tabs(1).Selected = True
        g.Rows(0).Selected = True
        Using d As New Dialogs()
            d.Answer = Pressing("Yes")
            Click(f, "kDelete")
        End Using
        Assert.Equal(0.0, Balance("1010"))
        Assert.Equal(150.0, Balance(cUnDepositedFundAccount))
        ' Deleting the deposit puts both balances back and removes every deposit detail and
        ' transaction detail.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM DepositDetails")) + CInt(Scalar("SELECT COUNT(*) FROM APTransactionDetails")))
        Assert.Equal(0, g.Rows.Count)
        Assert.Equal(2, f.gridUnDepositedPayments.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub UndepositedFundsHoldJustThePaymentsADepositCanTake()
        Company()
        ' Payment 3 is legacy, payment 4 uses method 'A' and payment 5 already has a transaction.
        ' None of them adds to the 150, and neither grid row count changes.
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, IsLegacy) VALUES ('3', 'C1', ?, 7, '1', -1), ('4', 'C1', ?, 9, 'A', 0)", Today, Today)
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, IsLegacy, APTransactionID) VALUES ('5', 'C1', ?, 11, '1', 0, ?)", Today, Guid.NewGuid())
        Assert.Equal(150.0, Balance(cUnDepositedFundAccount))
        Dim f As frmAPDeposits = Deposits()
        Assert.Equal(2, f.gridUnDepositedPayments.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub PreviousDepositOpensAndLosesARemovedLineAlsoFromItsReconciliation()
        Company()
        Dim f As frmAPDeposits = Deposits()
        Click(f, "kSelectAll")
        Click(f, "kApply")
        Dim recon As Guid = Guid.NewGuid()
        ' The deposit's 150 is placed in a finished reconciliation before the deposit is reopened.
        Exec("INSERT INTO Reconciliation (ReconID, AccountID, Debits, IsDraftRecon) VALUES (?, '1010', 150, 0)", recon)
        Exec("UPDATE APTransactionDetails SET ReconID = ?, IsCleared = -1 WHERE ThisAccountID = '1010'", recon)
        f.utcDeposits.Tabs(1).Selected = True
        Previous(f).ActiveRow = Previous(f).Rows(0)
        Raise(f, "gridPreviousDeposits_DoubleClickRow", Nothing)
        Dim grid As UltraGrid = f.gridUnDepositedPayments
        Assert.Equal(2, grid.Rows.Count)
        Row(grid, "PayID", "2").Selected = True
        Using d As New Dialogs()
            d.Answer = Pressing("Yes")
            grid.DeleteSelectedRows()
            Click(f, "kApply")
            ' Removing payment 2 is confirmed against the finished reconciliation, which then
            ' drops to 100 along with the deposit and the bank. The 50 returns to undeposited
            ' funds.
            Assert.True(d.Saw("part of a finished reconciliation"))
        End Using
        Assert.Equal(100.0, CDbl(Scalar("SELECT Debits FROM Reconciliation")))
        Assert.Equal(100.0, CDbl(Scalar("SELECT DepositTotal FROM Deposit")))
        Assert.Equal(100.0, Balance("1010"))
        Assert.Equal(50.0, Balance(cUnDepositedFundAccount))
        Assert.Equal("2", Row(grid, "PayID", "2").Cells("PayID").Value & "")
        f.Close()
    End Sub

    <Fact>
    Public Sub JournalShowsTheDepositsTransaction()
        Company()
        Dim f As frmAPDeposits = Deposits()
        Click(f, "kSelectAll")
        Click(f, "kApply")
        f.utcDeposits.Tabs(1).Selected = True
        Previous(f).ActiveRow = Previous(f).Rows(0)
        Click(f, "kJournal")
        ' The journal report must contain the deposit's transaction ID.
        Assert.Contains(Scalar("SELECT APTransactionID FROM Deposit").ToString(), Report("Journal"))
        f.Close()
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneSetTheTotal()
        Company()
        Dim f As frmAPDeposits = Deposits()
        Click(f, "kSelectAll")
        ' Select All totals 100 + 50, and Unselect All goes back to 0.
        Assert.Equal(150.0, CDbl(f.lblDepositTotal.Text))
        Click(f, "kUnSelectAll")
        Assert.Equal(0.0, CDbl(f.lblDepositTotal.Text))
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod, IsLegacy) VALUES ('3', 'C1', ?, 25, '1', 0)", Today)
        Click(f, "kRefresh")
        ' Refresh picks up the payment added after the screen opened.
        Assert.Equal(3, f.gridUnDepositedPayments.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ApplyWithoutBankOrLinesSaysSo()
        Company()
        Dim f As frmAPDeposits = Shown(Of frmAPDeposits)()
        f.cmbBankAccount.SelectedRow = Nothing
        Using d As New Dialogs()
            ' With no bank chosen, Apply asks for one. With no payments, Apply refuses a blank
            ' deposit, and no Deposit row is ever written.
            Click(f, "kApply")
            Assert.True(d.Saw("Please specify account for which you want to deposit funds."))
            Exec("DELETE FROM Payment")
            f.cmbBankAccount.SelectedRow = Row(f.cmbBankAccount, "AccountID", "1010")
            Click(f, "kRefresh")
            Click(f, "kApply")
            Assert.True(d.Saw("Blank transaction cannot be recorded."))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM Deposit")))
        f.Close()
    End Sub

End Class
