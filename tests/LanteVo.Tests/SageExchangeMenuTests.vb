' Tests the Sage 50 Send All and Get All menus against the open company. The constructor seeds one
' of each record kind and the accounts the exchange posts to, and hands the integration module the
' program's connection. The test sends everything twice and checks that the Sage company holds
' exactly one record of each of six kinds. It then enters a time ticket on the Sage side and gets
' everything back into the program. Dispose clears the module's connection before closing windows
' and the connection.
Imports PeachtreeAccounting

''' <summary>
''' The Sage 50 menu's Send All and Get All on the company the program has open: every kind goes
''' once, and a record a Sage user enters comes into the program's tables.
''' </summary>
Public Class SageExchangeMenuTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'Northwind', 'Active')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Merger', 'C1')")
        Exec("INSERT INTO Activity (ActivityID, ActivityDescription) VALUES ('ACT01', 'Design')")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub, Status) VALUES ('E1', 'Ann', 'Lee', 0, 'Active')")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Acme Supply', -1)")
        Exec("INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, TEBill) VALUES (?, 'E1', 'P1', 'ACT01', ?, 2, 80, -1)", Guid.NewGuid(), Today)
        Exec("INSERT INTO Payment (PayID, ClientID, PayDate, PayAmt, PayMethod) VALUES ('1', 'C1', ?, 160, '2')", Today)
        Exec("INSERT INTO VendorBill (BillID, VendorID, BillNumber, BillDate, BillAmount) VALUES (?, 'V1', 'B-1', ?, 75)", Guid.NewGuid(), Today)
        Exec("INSERT INTO PurchaseOrder (POID, VendorID, PODate) VALUES ('PO1', 'V1', ?)", Today)
        ' The account settings the exchange reads from BQSTABLE for cash payments, payables and
        ' bill expenses.
        For Each la As String() In {({"PEACHT__PAY_CASH", "10200"}), ({"PEACHT__VB_AP", "20000"}), ({"PEACHT__VB_GLEXPENSE", "60000"})}
            Exec("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", la(0), la(1))
        Next
        ' The test runner, not the program, is the entry assembly the module finds cnGlobal in.
        BQPTIntegrationModule.Connection = cnGlobal
    End Sub

    <Fact>
    Public Sub SendAllThenGetAll_SendsEveryKindOnceAndBringsInWhatSageAdded()
        Using ld As New Dialogs()
            Menu("mnuSendToPTAll")
            ' Sending twice checks that a repeat send adds nothing: the second run reports 0
            ' purchase orders added, and each kind in Sage still has a single row.
            Menu("mnuSendToPTAll")
            Assert.True(ld.Saw("Purchase orders sent to Sage 50: 0 added"), String.Join(vbLf, ld.Seen))
        End Using
        Dim lo_Sage As Company = Company.OpenCompany(BQPTIntegration2013.clsSageList.CompanyFile(cnGlobal))
        For Each le As PeachwIEObj In {PeachwIEObj.peachwIEObjEmployees, PeachwIEObj.peachwIEObjVendors, PeachwIEObj.peachwIEObjTimeTickets, PeachwIEObj.peachwIEObjCashReceipts,
                                       PeachwIEObj.peachwIEObjPurchases, PeachwIEObj.peachwIEObjPurchaseOrders}
            Assert.Equal(1, lo_Sage.Records(le).Rows.Count)
        Next
        ' Writes one time ticket into the Sage company through the listed column indexes, for E1
        ' on P1, 1.5 hours at 90, billable.
        BQPTIntegration2013.BQPTMain.ff_Import(lo_Sage, PeachwIEObj.peachwIEObjTimeTickets, New Short() {0, 1, 2, 3, 4, 5, 6, 9}, {({"E1", "03/04/2026", "C1", "P1", "ACT01", "1.5", "90", "Billable"})})
        Using ld As New Dialogs()
            Menu("mnuGetFromPTAll")
            Assert.True(ld.Saw("Time entries brought in from Sage 50: 1 added."), String.Join(vbLf, ld.Seen))
        End Using
        ' The ticket counts as brought in when a time entry with its date, hours and project name
        ' exists.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM TimeEntry WHERE TEDate = ? AND TEHours = 1.5 AND ProjectName = 'Merger'", #3/4/2026#))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleared first, so the module does not keep the connection that is closed below.
        BQPTIntegrationModule.Connection = Nothing
        CloseWindows()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
