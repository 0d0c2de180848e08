' Drives the Purchase Orders screen from the Accounting menu and checks what it writes to
' PurchaseOrder and PurchaseOrderDetail and what its grids show. The constructor seeds a vendor,
' two expense items and a project with its client. AddOrder writes orders straight into the
' tables, while Type and Shown put values into and read rows out of the screen's grids. Screen
' returns the single frmPO open, so each test clicks the menu item first.
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Purchase orders as the Accounting menu opens them: an order written with its lines, Receive
''' Items recording what arrived, and View Existing opening an order chosen from the list of
''' orders. A company with vendor V1, expense items PAPER and TONER, and project P1 of client C1.
''' </summary>
Public Class PurchaseOrderTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        ' Set before any screen opens and cleared again in Dispose.
        gb_NonMdi = True
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Paper Co', -1)")
        Exec("INSERT INTO Expense (ExpID, ExpDescription) VALUES ('PAPER', 'Printer paper'), ('TONER', 'Toner')")
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Northwind')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID) VALUES ('P1', 'Alpha Building', 'C1')")
    End Sub

    ''' <summary>An order of vendor V1 with its lines (expense item, quantity, cost).</summary>
    Private Shared Sub AddOrder(ByVal ps_PO As String, ByVal ParamArray pa_Lines() As Object)
        Exec("INSERT INTO PurchaseOrder (POID, VendorID, PODate) VALUES (?, 'V1', ?)", ps_PO, Today)
        ' Lines come as triples of item, quantity and cost. The stored amount is quantity times
        ' cost, so 10 at 4.5 gives 45.
        For i As Integer = 0 To pa_Lines.Length - 1 Step 3
            Exec("INSERT INTO PurchaseOrderDetail (LineID, POID, ExpID, PODetailQty, PODetailCost, PODetailAmt) VALUES (?, ?, ?, ?, ?, ?)",
                 Guid.NewGuid(), ps_PO, pa_Lines(i), pa_Lines(i + 1), pa_Lines(i + 2), pa_Lines(i + 1) * pa_Lines(i + 2))
        Next
    End Sub

    ''' <summary>The Purchase Orders screen the menu opened.</summary>
    Private Shared Function Screen() As frmPO
        ' Single throws unless exactly one frmPO is open.
        Return Application.OpenForms.OfType(Of frmPO)().Single()
    End Function

    ''' <summary>Types into the cells of the active row of a grid (column, value, ...).</summary>
    Private Shared Sub Type(ByVal pGrid As UltraGrid, ByVal ParamArray pa() As Object)
        For i As Integer = 0 To pa.Length - 1 Step 2
            pGrid.ActiveRow.Cells(CStr(pa(i))).Value = pa(i + 1)
        Next
        ' UpdateData commits the typed cells to the bound data before the next tool click reads
        ' them.
        pGrid.UpdateData()
    End Sub

    ''' <summary>The rows of a grid as "a|b|..." of the columns named.</summary>
    Private Shared Function Shown(ByVal pGrid As UltraGrid, ByVal ParamArray pa_Columns() As String) As String()
        ' Appending "" lets CStr take empty cells as empty text, keeping every column's place
        ' between the bars.
        Return pGrid.Rows.Cast(Of UltraGridRow)().Select(Function(r) String.Join("|", pa_Columns.Select(Function(c) CStr(r.Cells(c).Value & "")))).ToArray()
    End Function

    <Fact>
    Public Sub PurchaseOrder_IsWrittenWithItsLines_EachAmountTheQuantityAtTheCost()
        Menu("kPurchaseOrder")
        Dim lf As frmPO = Screen()
        ' kNew asks for the order's number; the reply names the new order PO-1.
        Using ld As New Dialogs() With {.Answer = RecordScreenTests.Reply("PO-1")}
            Assert.True(ClickTool(lf, "kNew"))
        End Using
        Type(lf.gridPO, "VendorID", "V1")
        ClickTool(lf, "kNewLine")
        ' Only the PAPER line gets a project; its stored line is expected with that project's
        ' client C1, while TONER's stays blank.
        Type(lf.gridPODetail, "ExpID", "PAPER", "PODetailQty", 10, "PODetailCost", 4.5D, "ProjectID", "P1")
        ClickTool(lf, "kNewLine")
        ' TONER is given its own description; PAPER's line is expected with the item's
        ' description, Printer paper.
        Type(lf.gridPODetail, "ExpID", "TONER", "PODetailDesc", "Black toner", "PODetailQty", 2, "PODetailCost", 90D)
        Assert.True(ClickTool(lf, "kSave"))

        Assert.Equal("V1|" & Today, Scalar("SELECT VendorID FROM PurchaseOrder WHERE POID = 'PO-1'") & "|" & CDate(Scalar("SELECT PODate FROM PurchaseOrder")))
        Dim la = gf_GetDataTable("SELECT ExpID, PODetailDesc, PODetailQty, PODetailAmt, ProjectID, ClientID FROM PurchaseOrderDetail WHERE POID = 'PO-1' ORDER BY ExpID", cnGlobal) _
            .Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
        ' Amounts 10 × 4.5 = 45 and 2 × 90 = 180.
        Assert.Equal({"PAPER|Printer paper|10|45|P1|C1", "TONER|Black toner|2|180||"}, la)
    End Sub

    <Fact>
    Public Sub ReceiveItems_RecordsWhatArrivedOnALine_AndTheOrderShowsWhatRemains()
        AddOrder("PO-1", "PAPER", 10, 4.5D, "TONER", 2, 90D)
        Menu("kPurchaseOrder")
        Dim lf As frmPO = Screen()
        ' kReceive turns the same screen to its receive role rather than opening another form.
        Assert.True(ClickTool(lf, "kReceive"))
        Assert.Equal(frmPO.FormRole.RECEIVE, lf.frmRole)
        lf.gridReciveItems.ActiveRow = lf.gridReciveItems.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("ExpID").Value = "PAPER")
        ' 4 of the 10 PAPER arrive; TONER stays at 0 received.
        Type(lf.gridReciveItems, "PODetailReceived", 4)
        Assert.True(ClickTool(lf, "kSave"))
        Assert.Equal("4|0", Scalar("SELECT PODetailReceived FROM PurchaseOrderDetail WHERE ExpID = 'PAPER'") & "|" & Scalar("SELECT PODetailReceived FROM PurchaseOrderDetail WHERE ExpID = 'TONER'"))

        ' A second kReceive returns to the create role, where Remaining is quantity less received:
        ' 10 - 4 = 6 and 2 - 0 = 2.
        ClickTool(lf, "kReceive")
        Assert.Equal(frmPO.FormRole.CREATE, lf.frmRole)
        ' Sorted so the check doesn't depend on the grid's row order.
        Assert.Equal({"PAPER|10|4|6", "TONER|2|0|2"}, Shown(lf.gridPODetail, "ExpID", "PODetailQty", "PODetailReceived", "Remaining").OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub ViewExisting_ListsTheOrders_AndOpensTheChosenOneInTheOpenScreen()
        AddOrder("PO-1", "PAPER", 10, 4.5D)
        Menu("kPurchaseOrder")
        ' PO-2 is written after the screen opened, so the list must read the tables when View
        ' Existing is clicked.
        AddOrder("PO-2", "TONER", 2, 90D, "PAPER", 1, 5D)
        Dim la_Listed() As String = Nothing
        Using ld As New Dialogs()
            ' Runs when the list box shows: reads its grid, makes the second row active and
            ' presses the box's one button.
            ld.Answer = Sub(box)
                            Dim lGrid As UltraGrid = MainWindow.Controls(box).OfType(Of UltraGrid)().Single()
                            la_Listed = Shown(lGrid, "POID", "VendorID", "Amount", "ToReceive")
                            lGrid.ActiveRow = lGrid.Rows(1)
                            box.Controls.OfType(Of Button)().Single().PerformClick()
                        End Sub
            Menu("kViewExistingPO")
        End Using
        ' Amount sums each order's lines (2 × 90 + 1 × 5 = 185) and ToReceive its quantities not
        ' yet received (2 + 1 = 3).
        Assert.Equal({"PO-1|V1|45|10", "PO-2|V1|185|3"}, la_Listed)
        Dim lf As frmPO = Screen()
        ' The chosen order is loaded into the screen already open.
        Assert.Equal("PO-2", lf.gridPO.ActiveRow.Cells("POID").Value)
        Assert.Equal({"PAPER|1", "TONER|2"}, Shown(lf.gridPODetail, "ExpID", "PODetailQty").OrderBy(Function(s) s).ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        gb_NonMdi = False
    End Sub

End Class
