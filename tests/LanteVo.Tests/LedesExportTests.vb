' Builds a throwaway Jet company database from the schema script and adds two invoices to it. Each
' test then runs the LEDES export wizard against that database. All the driving happens in a Shown
' handler, which fills the fields, clicks Next until it can't, clicks Finish and closes the
' wizard. The test then checks the Finish message and the file written. Each test instance gets
' its own temporary directory, which Dispose removes.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports BQInvoicesToLedesExportWiz2013

''' <summary>
''' The LEDES export wizard as the main window starts it (StartWizard after the connection fields and
''' ExportTo), driven through its pages with the toolbar, on a company file made from the schema.
''' </summary>
Public Class LedesExportTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID without dashes makes the directory unique to each test instance.
    ''' </summary>
    Private ReadOnly ms_Dir As String = Path.Combine(Path.GetTempPath(), "ledes-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly ms_Db As String

    Public Sub New()
        Directory.CreateDirectory(ms_Dir)
        ms_Db = Path.Combine(ms_Dir, "Company.mdb")
        File.WriteAllBytes(ms_Db, New Byte() {})
        Dim ls_Schema As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs one directory per pass from the test binaries until LanteVo\Schema\Company.sql is
        ' found below it.
        Do Until File.Exists(Path.Combine(ls_Schema, "LanteVo", "Schema", "Company.sql"))
            ls_Schema = Path.GetDirectoryName(ls_Schema.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Whole-line "--" comments are dropped before the script is split on ";", so a ";" may
        ' appear only at the end of a statement.
        Dim ls_Script As String = String.Join(vbLf, File.ReadAllLines(Path.Combine(ls_Schema, "LanteVo", "Schema", "Company.sql")).Where(Function(l) Not l.TrimStart.StartsWith("--")))
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ms_Db)
            cn.Open()
            ' Each statement runs as its own command; blank pieces, such as the one after the last
            ' ";", are skipped.
            For Each ls As String In ls_Script.Split(";"c).Where(Function(s) s.Trim <> "")
                Exec(cn, ls)
            Next
            Exec(cn, "INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Acme')")
            Exec(cn, "INSERT INTO Employee (EmployeeID, EmpFName, EmpLName) VALUES ('E1', 'John', 'Smith')")
            Exec(cn, "INSERT INTO Project (ProjectID, ProjectName, ClientID, EmployeeID) VALUES ('P1', 'Merger', 'C1', 'E1')")
            Exec(cn, "INSERT INTO Activity (ActivityID, ActivityDescription) VALUES ('ACT01', 'Drafting')")
            Exec(cn, "INSERT INTO Expense (ExpID, ExpDescription) VALUES ('EXP01', 'Copies')")
            ' Invoice 1001: 2.5 h × 80 = 200 of time plus 3 units at 10 with 20% markup (30 + 6 =
            ' 36), total 236.
            AddInvoice(cn, "1001", #1/15/2013#, 2.5, 80D, #1/10/2013#, 3, 10D, 20D, #1/11/2013#)
            ' Invoice 1002: 1 h × 100 = 100 plus 1 unit at 5.5 with no markup, total 105.50.
            AddInvoice(cn, "1002", #2/15/2013#, 1, 100D, #2/1/2013#, 1, 5.5D, 0D, #2/2/2013#)
        End Using
    End Sub

    Private Shared Sub Exec(ByVal cn As OleDbConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New OleDbCommand(sql, cn)
            For Each v As Object In values
                ' OleDb parameters are positional, so the "?" name does not matter and the values
                ' must follow the placeholders' order.
                cmd.Parameters.AddWithValue("?", v)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>An invoice of client C1, project P1, with one billed time entry and one billed expense.</summary>
    Private Shared Sub AddInvoice(ByVal cn As OleDbConnection, ByVal number As String, ByVal invDate As Date, ByVal hours As Double, ByVal rate As Decimal, ByVal teDate As Date,
                                  ByVal units As Double, ByVal cost As Decimal, ByVal markup As Decimal, ByVal elDate As Date)
        Dim id As Guid = Guid.NewGuid()
        ' The invoice date fills both InvoiceDate and TransactionDate; the id ties the time entry
        ' and the expense below to this invoice.
        Exec(cn, "INSERT INTO TransactionTable (TransactionID, TransactionInvNum, ClientID, ProjectID, InvoiceDate, TransactionDate, IsDraft) VALUES (?, ?, 'C1', 'P1', ?, ?, 0)", id, number, invDate, invDate)
        Exec(cn, "INSERT INTO TimeEntry (TEID, EmployeeID, ProjectID, ActivityID, TEDate, TEHours, TEBillRate, WUD, TEDescription, TEBill, TransactionID) VALUES (?, 'E1', 'P1', 'ACT01', ?, ?, ?, 1, 'Draft agreement', -1, ?)",
             Guid.NewGuid(), teDate, hours, rate, id)
        Exec(cn, "INSERT INTO ExpenseLog (ELID, EmployeeID, ProjectID, ExpID, ELDate, ElUnits, ELCost, ELMarkup, ELDescription, ELBillable, TransactionID) VALUES (?, 'E1', 'P1', 'EXP01', ?, ?, ?, ?, '', -1, ?)",
             Guid.NewGuid(), elDate, units, cost, markup, id)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' A failure to delete, such as a file still held open, is ignored so cleanup never
            ' fails a test.
            Directory.Delete(ms_Dir, True)
        Catch
        End Try
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        ' Searches all descendants; indexing the empty result throws IndexOutOfRangeException if
        ' no control has that name.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Clicks a tool of the wizard's toolbar as the user does.</summary>
    Private Shared Function ClickTool(ByVal form As Form, ByVal key As String) As Boolean
        ' Walks the whole control tree depth-first with an explicit stack, looking at every
        ' ToolStrip found.
        Dim pending As New Stack(Of Control)(New Control() {form})
        Do While pending.Count > 0
            Dim c As Control = pending.Pop()
            For Each child As Control In c.Controls
                pending.Push(child)
            Next
            If TypeOf c Is ToolStrip Then
                For Each item As ToolStripItem In CType(c, ToolStrip).Items
                    Dim tool = TryCast(item.Tag, Infragistics.Win.UltraWinToolbars.ToolBase)
                    ' Toolbar tools appear as ToolStrip items carrying their ToolBase in Tag; only
                    ' an enabled item is clicked, so False means the tool is missing or disabled.
                    If tool IsNot Nothing AndAlso tool.Key = key AndAlso item.Enabled Then item.PerformClick() : Return True
                Next
            End If
        Loop
        Return False
    End Function

    ''' <summary>Runs the wizard for the invoice numbers given, through every page to Finish; returns the Finish page's message.</summary>
    Private Function Export(ByVal format As frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat, ByVal numbers As String, ByVal file As String,
                            Optional ByVal choose As Action(Of Form) = Nothing) As String
        ' Set inside the Shown handler and read after StartWizard returns.
        Dim message As String = Nothing
        Using wiz As New frmBilllQuickInvoicesToLedesExportMainWiz
            ' The connection fields and ExportTo are set before StartWizard, the order the main
            ' window uses.
            wiz.gs_ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ms_Db
            wiz.gs_DBDir = ms_Db
            wiz.gs_DataProvider = "JET"
            wiz.ExportTo = format
            AddHandler wiz.Shown,
                Sub()
                    Find(Of TextBox)(wiz, "txtLedesExportDatafile").Text = file
                    Find(Of TextBox)(wiz, "txtCoName").Text = "Firm LLP"
                    Find(Of TextBox)(wiz, "txtEmployerID").Text = "12-3456789"
                    Find(Of TextBox)(wiz, "txtInv").Text = numbers
                    If choose IsNot Nothing Then choose(wiz)
                    ' Next is clicked until it is disabled or gone, which is how the last page is
                    ' reached.
                    Do While ClickTool(wiz, "kNext")
                    Loop
                    Assert.True(ClickTool(wiz, "kFinish"))
                    ' The message is read before Close, while the label still exists.
                    message = Find(Of Label)(wiz, "lblDoneMessage").Text
                    wiz.Close()
                End Sub
            wiz.StartWizard("BQ2013", "SOFTWARE\VelroVioTests\", "")
        End Using
        Return message
    End Function

    <Fact>
    Public Sub TwoInvoices_ExportAsLedes1998BLines()
        Dim file As String = Path.Combine(ms_Dir, "out.txt")
        Dim message As String = Export(frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.OriginalFormat, "1001, 1002", file)
        ' Two invoices with one fee line and one expense line each give 4 line items.
        Assert.StartsWith("2 invoice(s) with 4 line item(s)", message)
        Dim lines As String() = IO.File.ReadAllLines(file)
        ' Six lines: the format line, the column-name line and the 4 items.
        Assert.Equal(6, lines.Length)
        Assert.Equal("LEDES1998B[]", lines(0))
        Assert.Equal(24, lines(1).Split("|"c).Length)
        Assert.StartsWith("INVOICE_DATE|INVOICE_NUMBER|CLIENT_ID|LAW_FIRM_MATTER_ID|INVOICE_TOTAL|", lines(1))
        ' The fee line has 2.5 units and a total of 200.00, with ACT01 in the task-code field.
        Assert.Equal("20130115|1001|C1|P1|236.00|20130115|20130115|Merger|1|F|2.5|0.00|200.00|20130110|ACT01|||E1|Draft agreement|12-3456789|80.00|John Smith||C1[]", lines(2))
        ' The expense line puts the 6.00 markup in the adjustment field, the 36.00 total after it
        ' and EXP01 in the expense-code field.
        Assert.Equal("20130115|1001|C1|P1|236.00|20130115|20130115|Merger|2|E|3|6.00|36.00|20130111||EXP01||E1|Copies|12-3456789|10.00|John Smith||C1[]", lines(3))
        Assert.Equal("20130215|1002|C1|P1|105.50|20130215|20130215|Merger|1|F|1|0.00|100.00|20130201|ACT01|||E1|Draft agreement|12-3456789|100.00|John Smith||C1[]", lines(4))
        ' Only the leading fields of this line are checked.
        Assert.StartsWith("20130215|1002|C1|P1|105.50|20130215|20130215|Merger|2|E|1|0.00|5.50|20130202||EXP01|", lines(5))
    End Sub

    <Fact>
    Public Sub TwoInvoices_ExportAsLedes2000Xml()
        Dim file As String = Path.Combine(ms_Dir, "out.xml")
        Export(frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.XMLFormat, "1001,1002", file)
        Dim doc As XDocument = XDocument.Load(file)
        Assert.Equal("12-3456789", doc.Root.Element("firm").Element("lf_tax_id").Value)
        ' Invoices sit under firm, then client, each holding a matter with fee and expense
        ' elements.
        Dim invoices = doc.Root.Element("firm").Element("client").Elements("invoice").ToList
        Assert.Equal({"1001", "1002"}, invoices.Select(Function(i) i.Element("inv_id").Value).ToArray)
        Assert.Equal("236.00", invoices(0).Element("inv_total_net_due").Value)
        Dim matter As XElement = invoices(0).Element("matter")
        Assert.Equal("P1", matter.Element("lf_matter_id").Value)
        Assert.Equal("200.00", matter.Element("fee").Element("total_amount").Value)
        Assert.Equal("2.5", matter.Element("fee").Element("units").Value)
        Assert.Equal("EXP01", matter.Element("expense").Element("acca_expense").Value)
        Assert.Equal("36.00", matter.Element("expense").Element("total_amount").Value)
    End Sub

    <Fact>
    Public Sub DateRange_ExportsTheInvoicesDatedInIt()
        Dim file As String = Path.Combine(ms_Dir, "jan.txt")
        ' No invoice numbers are given; the date filter alone picks the invoices, and only 1001
        ' (15 Jan) falls between 1 and 31 January.
        Dim message As String = Export(frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.OriginalFormat, "", file,
            Sub(wiz)
                Find(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)(wiz, "chkInvDate").Checked = True
                Find(Of Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)(wiz, "ddtStartDate").Value = #1/1/2013#
                Find(Of Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)(wiz, "ddtEndDate").Value = #1/31/2013#
            End Sub)
        Assert.StartsWith("1 invoice(s) with 2 line item(s)", message)
        ' Skip(2) passes over the format line and the column-name line.
        Assert.All(IO.File.ReadAllLines(file).Skip(2), Sub(l) Assert.StartsWith("20130115|1001|", l))
    End Sub

    <Fact>
    Public Sub UnknownInvoiceNumber_ExportsNothingAndSaysSo()
        Dim file As String = Path.Combine(ms_Dir, "none.txt")
        Dim message As String = Export(frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.OriginalFormat, "9999", file)
        Assert.Equal("No invoice matches the selection; nothing was exported.", message)
        ' When nothing matches, the output file is not created at all.
        Assert.False(IO.File.Exists(file))
    End Sub

End Class
