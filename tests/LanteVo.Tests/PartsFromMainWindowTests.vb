' Drives each add-in screen through its main-window menu or explorer-bar entry and checks what it
' leaves behind, on a test company reopened for every test. The constructor seeds one client,
' employee and project, plus invoice 1001 with one billed time entry and one billed expense, both
' tied to it through fg_Invoice. Each test registers a WhenShown callback before the menu click,
' so the callback can fill the form while it is shown. The test then asserts on the file, the
' captured messages or the rows left behind. Dispose detaches the integration module's connection
' and closes the windows before closing cnGlobal.
Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' The parts the main window opens (LEDES export, Sage 50 transfer and matching, phased invoice)
''' as its menus and explorer bar open them, on the company the program has open, with a client's
''' invoice entered beforehand.
''' </summary>
Public Class PartsFromMainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by the invoice row and its time and expense rows, so the export finds both lines
    ''' under the one invoice.
    ''' </summary>
    Private ReadOnly fg_Invoice As Guid = Guid.NewGuid()

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Northwind', 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName) VALUES ('E1', 'Ann', 'Lee')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Merger', 'C1')")
        ' ServiceAmt 200 equals the time entry's 2.5 hours at rate 80, and the billed total 236 is
        ' that 200 plus ExpAmt 36.
        Exec("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, TransactionDate, InvoiceDate, ServiceAmt, ExpAmt, TransactionInvBillAmt, TransactionManInv, IsDraft) " &
             "VALUES (?, '1001', 'C1', 'P1', ?, ?, 200, 36, 236, 0, 0)", fg_Invoice, #1/15/2013#, #1/15/2013#)
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, TransactionID) VALUES (?, 'E1', 'P1', 'ACT01', ?, 2.5, 80, 1, 'Draft', -1, ?)",
             Guid.NewGuid(), #1/10/2013#, fg_Invoice)
        Exec("INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ElUnits, ELCost, ELMarkup, ELDescription, ELBillable, TransactionID) VALUES (?, 'E1', 'P1', 'EXP01', ?, 3, 10, 20, 'Copies', -1, ?)",
             Guid.NewGuid(), #1/11/2013#, fg_Invoice)
    End Sub

    <Fact>
    Public Sub LedesXmlMenu_ExportsTheOpenCompanysInvoice()
        ' A new name for each run keeps one run from reading another's export.
        Dim ls_File As String = Path.Combine(Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N") & ".xml")
        Dim ls_Done As String = Nothing
        ' The callback is registered before Menu opens the wizard, so ls_Done is filled by the
        ' time the assertions read it.
        WhenShown(Of BQInvoicesToLedesExportWiz2013.frmBilllQuickInvoicesToLedesExportMainWiz)(
            Sub(wiz)
                ' Find with searchChildren True reaches text boxes on any wizard page; index (0)
                ' needs each name to exist.
                For Each la As String() In {({"txtLedesExportDatafile", ls_File}), ({"txtCoName", "Firm LLP"}), ({"txtEmployerID", "12-3456789"}), ({"txtInv", "1001"})}
                    wiz.Controls.Find(la(0), True)(0).Text = la(1)
                Next
                ' Clicks Next until ClickTool reports False, walking every page before Finish runs
                ' the export.
                Do While ClickTool(wiz, "kNext")
                Loop
                ClickTool(wiz, "kFinish")
                ls_Done = wiz.Controls.Find("lblDoneMessage", True)(0).Text
                wiz.Close()
            End Sub)
        Menu("mnuLedes2KXML")
        ' Two line items are expected: the one time entry and the one expense linked to invoice
        ' 1001.
        Assert.StartsWith("1 invoice(s) with 2 line item(s)", ls_Done)
        Dim lo_Invoice As XElement = XDocument.Load(ls_File).Descendants("invoice").Single()
        Assert.Equal("1001", lo_Invoice.Element("inv_id").Value)
        Assert.Equal("P1", lo_Invoice.Element("matter").Element("lf_matter_id").Value)
    End Sub

    <Fact>
    Public Sub SageSendInvoicesMenu_SendsEachUnsentInvoiceOnce()
        ' A second, manual invoice (TransactionManInv -1) with one detail line, so two unsent
        ' invoices exist: this one and 1001.
        Dim lg_Manual As Guid = Guid.NewGuid()
        Exec("INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, TransactionDate, InvoiceDate, ServiceAmt, ExpAmt, TransactionInvBillAmt, TransactionManInv, IsDraft) " &
             "VALUES (?, '1002', 'C1', 'P1', ?, ?, 500, 0, 500, -1, 0)", lg_Manual, Today, Today)
        Exec("INSERT INTO ManInvDetail (TransactionID, ManInvLineNum, ManInvItemID, ManInvDetailDesc, ManInvDetailAmt, ManInvDetailTaxAmt, ManInvDetailTot, ExpFlag) VALUES (?, 1, 'ACT01', 'Design', 500, 0, 500, 0)", lg_Manual)
        ' Parameters naming the receivable and the two income accounts for the transfer.
        For Each la As String() In {({"PEACHT__INV_AR", "11000"}), ({"PEACHT__ACT_GLINCOME", "40000"}), ({"PEACHT__EXP_GLINCOME", "40500"})}
            Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", la(0), la(1))
        Next
        ' The test runner, not the program, is the entry assembly the module finds cnGlobal in.
        BQPTIntegrationModule.Connection = cnGlobal
        ' Dialogs records every message shown; the second click must report 0 because both
        ' invoices went on the first.
        Using ld As New Dialogs()
            Menu("mnuSendToPTInvoices")
            Menu("mnuSendToPTInvoices")
            Assert.Equal({"VelroVio <--> Sage 50: Invoices sent to Sage 50: 2.", "VelroVio <--> Sage 50: Invoices sent to Sage 50: 0."}, ld.Seen)
        End Using
        ' After the transfers, no invoice row is left without a PTLinkID.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM TransactionTable WHERE PTLinkID IS NULL"))
    End Sub

    <Fact>
    Public Sub SageSmartMatchMenu_ListsTheCompanysUnlinkedRecords()
        Dim la_Listed As String() = Nothing
        WhenShown(Of BQPTSmartMatch2013.frmSmartMatch)(
            Sub(f)
                ' Reads the ID column of the table bound to gridOurs; only C1, the one client
                ' seeded, is expected.
                la_Listed = CType(CType(f.Controls("gridOurs"), Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ID"))).ToArray()
                f.Close()
            End Sub)
        Menu("mnuPTSmartMatch")
        Assert.Equal({"C1"}, la_Listed)
    End Sub

    <Fact>
    Public Sub PhasedInvoiceItem_RecordsTheInvoiceWithItsTaxCappedThroughTheProjectJournal()
        ' A parent project and its child phase; the invoice is expected on the child,
        ' BRIDGE:DESIGN.
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('BRIDGE', 'Bridge', 'C1')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ParentProjectID) VALUES ('BRIDGE:DESIGN', 'Design', 'BRIDGE')")
        ' Service tax 20 with a ceiling of 100, the figures the comment below works through.
        Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('TAX_MAINSERVICETAX', '20')")
        Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES ('TAX_MAINSERVICETAXCEILING', '100')")
        WhenShown(Of BQPhasedInv2013.FrmPhasedInv)(
            Sub(f)
                ' Registered before Create is clicked, so the project journal that Create opens is
                ' saved as soon as it shows.
                WhenShown(Of frmProjectJournal)(Sub(j) ClickTool(j, "kSave"))
                CType(f.Controls("cmbProject"), ComboBox).SelectedValue = "BRIDGE"
                f.Controls("txtAmount").Text = "750"
                f.Controls("txtExpenses").Text = "200"
                CType(f.Controls("cmdCreate"), Button).PerformClick()
            End Sub)
        ' Seen must stay empty: no message appears while the phased invoice and its journal run.
        Using ld As New Dialogs(GetType(BQPhasedInv2013.FrmPhasedInv), GetType(frmProjectJournal))
            ExplorerItem("Phased Invoice")
            Assert.Empty(ld.Seen)
        End Using
        ' Phase 750 and expenses 200 with 20 % service tax: tax 150 capped at 100, total 1100 lowered to 1050.
        Dim ls_ID As String = Scalar("SELECT TransactionID FROM TransactionTable WHERE ProjectID = 'BRIDGE:DESIGN' AND MainServiceTaxAmt = 100 AND TransactionInvBillAmt = 1050")
        Assert.NotEqual("", ls_ID)
        ' The journal row for the phase points back to the invoice through LinkID and must carry
        ' JournalType 6.
        Assert.Equal("6", Scalar("SELECT JournalType FROM ProjectJournal WHERE ProjectID = 'BRIDGE:DESIGN' AND LinkID = ?", ls_ID))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleared so the shared module keeps no connection from this test.
        BQPTIntegrationModule.Connection = Nothing
        CloseWindows()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
