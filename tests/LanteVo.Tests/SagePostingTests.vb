' Tests that bills and payments imported from the accounting package are posted to the program's
' books, and that sending clients and vendors stamps their change markers. The constructor opens a
' test company and seeds client C1, project P1 and vendor V1. It then points the integration
' module at the global connection and sends vendors and clients once, all before any test runs.
' Enter writes transactions into the accounting company. Each test then runs the matching "get"
' menu inside a Dialogs scope and checks the message collected there. Dispose detaches the
' integration connection before closing windows and the connection.
Imports BQPTIntegration2013
Imports PeachtreeAccounting

''' <summary>
''' What the Sage 50 menu brings in meets the program's books: a vendor bill is posted to payables
''' as the Vendor Bills screen posts one, a payment is applied to the invoice it names as Receive
''' Payments applies one, and what is sent stamps the change for the open screens.
''' </summary>
Public Class SagePostingTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Northwind', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Merger', 'C1')")
        ' IsSub = -1 is the true value of a Jet boolean column, so V1 is stored as a
        ' subcontractor.
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Acme Supply', -1)")
        ' The integration reads through the same connection the screens use; Dispose sets it back
        ' to Nothing.
        BQPTIntegrationModule.Connection = cnGlobal
        Using New Dialogs()
            Menu("mnuSendToPTVendors")
            Menu("mnuSendToPTClients")
        End Using
    End Sub

    ''' <summary>
    ''' Opens the accounting company on cnGlobal and hands ff_Import the transaction kind, the field
    ''' indexes and one string array per line. The tests put every line of one bill into a single
    ''' call.
    ''' </summary>
    Private Shared Sub Enter(ByVal pe As PeachwIEObj, ByVal pa_Fields As Short(), ByVal ParamArray pa_Lines As String()())
        BQPTMain.ff_Import(clsSageList.OpenCompany(cnGlobal), pe, pa_Fields, pa_Lines)
    End Sub

    <Fact>
    Public Sub GetVendorBills_PostsEachToPayablesWithItsLinesAndLeavesOutOneOnAnUnknownAccount()
        Exec("INSERT INTO AccountList (AccountID, AccountName, AccountTypeID, IsInActive) VALUES ('60000', 'Supplies', 6, 0)")
        ' Each index names the accounting field that the value at the same position fills. The
        ' value under field 32 matches each bill's line count: "2" for B-1, which has two lines,
        ' and "1" for B-2.
        Dim la_Fields As Short() = {0, 1, 2, 3, 32, 5, 6, 7}
        Enter(PeachwIEObj.peachwIEObjPurchases, la_Fields, {"V1", "B-1", "03/08/2026", "04/07/2026", "2", "60000", "100", "Paper"}, {"V1", "B-1", "03/08/2026", "04/07/2026", "2", "60000", "25.5", "Toner"})
        ' B-2 posts to account 69999, but only 60000 was added to AccountList, so the import is
        ' expected to refuse it with the message checked below.
        Enter(PeachwIEObj.peachwIEObjPurchases, la_Fields, {"V1", "B-2", "03/09/2026", "04/08/2026", "1", "69999", "40", "Rent"})
        Using ld As New Dialogs()
            Menu("mnuGetFromPTVB")
            Assert.True(ld.Saw("Vendor bills brought in from Sage 50: 1 added." & Environment.NewLine & "Not brought in:" & Environment.NewLine &
                               "Bill B-2 of V1: the account 69999 is not in VelroVio (get accounts first)."), String.Join(vbLf, ld.Seen))
        End Using
        ' B-1's lines total 100 + 25.5 = 125.5. Payables carries this as a credit, which reads as
        ' -125.5, and the expense account 60000 carries it as a debit. B-2's 40 reaches neither
        ' account.
        Assert.Equal(-125.5, gf_AccountBalance(cAccountsPayable))
        Assert.Equal(125.5, gf_AccountBalance("60000"))
        ' The bill's ID is read back as a Guid so that B-1's distribution lines can be fetched
        ' through gf_APLines.
        Dim lg As Guid = CType(clsScreenData.gf_Query("SELECT BillID FROM VendorBill WHERE BillNumber = 'B-1'").Rows(0)(0), Guid)
        ' Lines are compared as sorted "memo amount" strings, so the order gf_APLines returns them
        ' in does not matter. CDec makes an amount of 25.50 print as 25.5.
        Assert.Equal({"Paper 100", "Toner 25.5"}, gf_APLines(lg).Rows.Cast(Of DataRow)().Select(Function(r) r("Memo") & " " & CDec(r("Amount"))).OrderBy(Function(s) s).ToArray())
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM VendorBill WHERE BillNumber = 'B-2'"))
    End Sub

    <Fact>
    Public Sub GetPayments_AppliesEachToItsInvoiceAndLeavesOutOneOfAnInvoiceNotHere()
        ' NewLines gives an empty line table. The one row added makes an invoice of 500 with
        ' nothing paid.
        Dim ldt As DataTable = frmManInv.NewLines()
        ldt.Rows.Add("ACT", "Work", 500D, 0D, 500D, 0, DBNull.Value)
        frmManInv.WriteInvoice("P1", "C1", "5001", #3/1/2026#, ldt.Select(), True, False)
        Dim la_Fields As Short() = {0, 1, 2, 3, 5, 6}
        ' Receipt 881 pays 200 against invoice 5001. Receipt 882 names invoice 7777, which was
        ' never written, so it should be refused.
        Enter(PeachwIEObj.peachwIEObjCashReceipts, la_Fields, {"C1", "881", "03/10/2026", "Check", "200", "5001"})
        Enter(PeachwIEObj.peachwIEObjCashReceipts, la_Fields, {"C1", "882", "03/11/2026", "Check", "90", "7777"})
        Using ld As New Dialogs()
            Menu("mnuGetFromPTPayments")
            Assert.True(ld.Saw("Receipt 882 of C1: the invoice 7777 is not in VelroVio (get invoices first)."), String.Join(vbLf, ld.Seen))
        End Using
        Dim lo_Inv As DataRow = LanteVo.BQTimeEntry.TEData.Invoices(cnGlobal, "TransactionInvNum = ?", "5001").Rows(0)
        ' Paid is 200 and the balance is 500 - 200 = 300. The single Payment row comes from
        ' receipt 881.
        Assert.Equal(200D, CDec(lo_Inv("Paid")))
        Assert.Equal(300D, CDec(lo_Inv("Balance")))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM Payment"))
    End Sub

    <Fact>
    Public Sub SendClientsAndVendors_StampTheChangeSoOpenScreensReadThemAgain()
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C2', 'Contoso', 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V2', 'Bolt Parts', -1)")
        ' Both stamps are set to 'old' so the asserts can tell whether the sends rewrote them.
        Exec("UPDATE BQSTABLE SET ParamValue = 'old' WHERE ParamName IN ('GENERAL_G_DTCLIENT', 'GENERAL_G_DTEMPLOYEE')")
        Using New Dialogs()
            Menu("mnuSendToPTClients")
            Menu("mnuSendToPTVendors")
        End Using
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM BQSTABLE WHERE ParamName IN ('GENERAL_G_DTCLIENT', 'GENERAL_G_DTEMPLOYEE') AND ParamValue = 'old'"))
        ' Both stamp rows are still there and neither keeps 'old', as the previous assert checks.
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM BQSTABLE WHERE ParamName IN ('GENERAL_G_DTCLIENT', 'GENERAL_G_DTEMPLOYEE')"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BQPTIntegrationModule.Connection = Nothing
        CloseWindows()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
