''' <summary>
''' The set-up wizards as the explorer bar opens them, on a company file made from the schema (they
''' share one wizard form: a record's fields, an ID that must be new, saving; the fee schedule
''' wizards add rate lines, the company interview keeps one record and settings), and the message
''' box the chart of accounts asks through.
''' </summary>
Public Class SetupWizardTests
    Implements IDisposable

    ''' <summary>
    ''' Seeds one client, one employee (IsSub 0, so not a vendor) and one activity. With these, each
    ''' rate grid of the fee schedule wizard has a row 0 to fill.
    ''' </summary>
    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Northwind', 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E1', 'Ann', 'Lee', 0)")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription, IsInActive) VALUES ('ACT01', 'Drafting', 0)")
    End Sub

    Private Shared Sub Finish(ByVal pf As Form)
        ' The caption carries "&" as its mnemonic mark; First throws if the wizard has no such
        ' button.
        Controls(pf).OfType(Of Button)().First(Function(b) b.Text = "&Finish").PerformClick()
    End Sub

    ''' <summary>Runs the wizard of an explorer-bar item, filled in by pa; returns what it said.</summary>
    Private Shared Function RunWizard(ByVal ps_Item As String, ByVal pa As Action(Of frmSetupWizard)) As List(Of String)
        ' The callback is registered before ExplorerItem opens the wizard. It fills the wizard in,
        ' then closes it if it is still open, so the explorer-bar call can return.
        WhenShown(Of frmSetupWizard)(
            Sub(w)
                pa(w)
                If w.Visible Then w.Close()
            End Sub)
        Using ld As New Dialogs(GetType(frmSetupWizard))
            ExplorerItem(ps_Item)
            ' Seen is the list of messages collected while the wizard ran, read before the scope
            ' ends.
            Return ld.Seen
        End Using
    End Function

    <Fact>
    Public Sub ClientWizard_RefusesAnIDInUse_AndAddsTheNewClient()
        Dim la_Said As List(Of String) = RunWizard("ClientW",
            Sub(w)
                ' Boxes are taken in control order: the first holds the ID, the second the company
                ' name.
                Dim la_Boxes As TextBox() = Controls(w).OfType(Of TextBox)().ToArray()
                la_Boxes(0).Text = "C1"
                la_Boxes(1).Text = "Southpark"
                Finish(w)
                ' The first Finish with C1 is refused and the name box keeps "Southpark". Changing
                ' only the ID and finishing again adds C2 with that name.
                la_Boxes(0).Text = "C2"
                Finish(w)
            End Sub)
        Assert.Equal({"Client Wizard: Client C1 already exists. Enter another Client ID.", "Client Wizard: Client C2 was added."}, la_Said)
        ' No status was entered, so Active is what the wizard stores for a new client.
        Assert.Equal("Southpark Active", Scalar("SELECT ClientCompany + ' ' + Status FROM Client WHERE ClientID = 'C2'"))
        ' C1 still reads Northwind, so the refused Finish wrote nothing over it.
        Assert.Equal("Northwind", Scalar("SELECT ClientCompany FROM Client WHERE ClientID = 'C1'"))
    End Sub

    <Fact>
    Public Sub ServiceFeeScheduleWizard_AddsTheScheduleWithTheRatesEntered()
        RunWizard("Service Fee Schedule",
            Sub(w)
                Controls(w).OfType(Of TextBox)().First().Text = "FS1"
                ' The first grid's table holds the activity rates and the second the employee
                ' rates, as the ACT01 and E1 asserts show.
                Dim la_Rates As DataTable() = Controls(w).OfType(Of DataGridView)().Select(Function(g) CType(g.DataSource, DataTable)).ToArray()
                la_Rates(0).Rows(0)("Rate") = 120
                la_Rates(1).Rows(0)("Rate") = 95
                Finish(w)
            End Sub)
        Assert.Equal("Active", Scalar("SELECT Status FROM FeeSchedule WHERE FSID = 'FS1'"))
        Assert.Equal("120", Scalar("SELECT Rate FROM FeeScheduleDetail WHERE FSID = 'FS1' AND ActivityID = 'ACT01'"))
        Assert.Equal("95", Scalar("SELECT Rate FROM FeeScheduleDetail WHERE FSID = 'FS1' AND EmployeeID = 'E1'"))
    End Sub

    <Fact>
    Public Sub CompanyInterview_KeepsOneCompanyRecordAndItsSettings()
        ' The interview runs twice with different names. The second run must replace the first,
        ' leaving one Company row, and "Firm & Co" also carries an ampersand through.
        For Each ls_Name As String In {"Firm LLP", "Firm & Co"}
            RunWizard("VelroVio Interview",
                Sub(w)
                    Controls(w).OfType(Of TextBox)().First().Text = ls_Name
                    ' The combo used is the first that offers "CASH"; the choice is saved under
                    ' AP_REPORT_BASIS.
                    Controls(w).OfType(Of ComboBox)().First(Function(c) c.Items.Contains("CASH")).SelectedItem = "CASH"
                    Finish(w)
                End Sub)
        Next
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Company"))
        Assert.Equal("Firm & Co", Scalar("SELECT CompanyName FROM Company"))
        ' Status-bar panel 1 starts with the company name followed by " -- ".
        Assert.StartsWith("Firm & Co -- ", Main().sbFrmMain.Items(1).Text)
        Assert.Equal("CASH", Scalar("SELECT ParamValue FROM BQSTABLE WHERE ParamName = 'AP_REPORT_BASIS'"))
    End Sub

    <Fact>
    Public Sub ChartOfAccounts_AsksThroughTheMessageBox_AndActsOnTheAnswer()
        Dim lf As frmChartOfAccounts
        ' The form is built inside a Dialogs scope so that anything its construction shows is
        ' caught. It is disposed by hand at the end.
        Using New Dialogs()
            lf = New frmChartOfAccounts
        End Using
        Using ld As New Dialogs()
            Dim ls_Answer As String = "Cancel"
            Dim ls_Asked As String = ""
            ' The handler records the box's labels and buttons as one "|"-joined string and
            ' presses the button captioned ls_Answer. Because it reads the variable when it runs,
            ' changing ls_Answer changes the next answer.
            ld.Answer = Sub(f)
                            ls_Asked = String.Join("|", Controls(f).Where(Function(c) TypeOf c Is Label OrElse TypeOf c Is Button).Select(Function(c) c.Text))
                            Controls(f).OfType(Of Button)().First(Function(b) b.Text = ls_Answer).PerformClick()
                        End Sub
            ' Enabling kSave and editing the name give fpAskForSave pending changes to ask about.
            lf.TB.Tools("kSave").SharedProps.Enabled = True
            lf.txtAccountName.Text = "Checking"
            ' Cancel returns False, keeping the changes. No returns True and drops them, so the
            ' third call asks nothing, and the box is seen two times in all.
            Assert.False(lf.fpAskForSave())
            Assert.Equal("Do you want to save the changes?|Ok|No|Cancel", ls_Asked)
            ls_Answer = "No"
            Assert.True(lf.fpAskForSave())
            ' The changes were let go: nothing more to ask.
            Assert.True(lf.fpAskForSave())
            Assert.Equal(2, ld.Seen.Count)
        End Using
        lf.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the open windows, then the company connection if one is open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
