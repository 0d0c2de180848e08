''' <summary>
''' Reports as the main window's report menus open them, on a company file made from the schema:
''' the menu fills the one filter dialog, its look-ups list the company's records, and Preview
''' hands the report engine the report file, the selection made from the choices and the
''' parameters (read here off the engine's viewer).
''' </summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' The report folder is found before any Preview. The two employees and the vendor V1 all sit
    ''' in Employee, and the employee look-up lists all three.
    ''' </summary>
    Public Sub New()
        TestCompany.Open()
        gp_FloodCustomLabels("ALL")
        gp_GetReportDir()
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E1', 'Ann', 'Lee', 0)")
        Exec("INSERT INTO Employee (EmployeeID, EmpFName, EmpLName, IsSub) VALUES ('E2', 'Bob', 'Ray', 0)")
        Exec("INSERT INTO Employee (EmployeeID, EmpCompany, IsSub) VALUES ('V1', 'Acme Supplies', -1)")
    End Sub

    ''' <summary>Clicks Preview; returns what the report engine was given, as its viewer shows it.</summary>
    Private Shared Function Preview() As String
        ' Takes the most recently opened viewer and closes it after reading its text, so the next
        ' Preview reads its own viewer.
        frmRptFilter.DefInstance.cmdPreview.PerformClick()
        Dim lf As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "ReportViewer")
        Dim ls As String = lf.Controls("txtReport").Text
        lf.Close()
        Return ls
    End Function

    Private Shared Function Listed(ByVal po_Combo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal ps_Column As String) As String()
        ' Returns the combo's source rows as text, in table order.
        Return CType(po_Combo.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(ps_Column))).ToArray()
    End Function

    <Fact>
    Public Sub EmployeeTimeCardMenu_PreviewSelectsTheDatesEmployeeAndOptionsChosen()
        Menu("mnuEmployee2")
        With frmRptFilter.DefInstance
            Assert.True(.Visible)
            Assert.Equal("Employee Time Card Summary(weekly)", .lblReportName.Text)
            Assert.Equal({"E1", "E2", "V1"}, Listed(.cmbFilter1, "EmployeeID"))
            .cmbDate1a.Value = #1/1/2013#
            .cmbDate1b.Value = #1/31/2013#
            .cmbFilter1.Value = "E2"
            .chkBillable.Checked = True
            .chkUnApproved.Checked = True
        End With
        Dim ls As String = Preview()
        Assert.Contains("Employee\Employee Time Card Summary(weekly).rpt", ls)
        ' Each choice adds one clause, joined with AND in this order: the date range, the
        ' employee, billable, then unapproved.
        Assert.Contains("(Date({TimeEntry.TEDate}) in Date(2013,1,1) to Date(2013,1,31)) AND ({TimeEntry.EmployeeID} = 'E2') AND " &
                        "({TimeEntry.TEBill} = True) AND (Not ({TimeEntry.ApprovalStatus} = 2))", ls)
    End Sub

    <Fact>
    Public Sub AsOfReport_PassesItsDateAsParameter_AndTheNextReportStartsFromAllDates()
        ' An as-of report shows one date box. The date goes to the engine as the AsOfDate
        ' parameter, and only the account goes into the selection.
        Menu("mnuAP13")
        With frmRptFilter.DefInstance
            Assert.False(.cmbDate1b.Visible)
            .cmbDate1a.Value = #6/30/2013#
            .cmbFilter1.Value = "12000"
        End With
        Dim ls As String = Preview()
        Assert.Contains("Company\Balance Sheet Accrual - Detail.rpt", ls)
        Assert.Contains("{AccountList.AccountID} = '12000'", ls)
        Assert.Contains("AsOfDate = Date(2013,6,30)", ls)

        ' The next report starts again from All dates with the "Between" comparison, and its
        ' look-up lists only the vendor.
        Menu("mnuAP16")
        With frmRptFilter.DefInstance
            Assert.Equal("Unpaid Vendor Bills", .lblReportName.Text)
            Assert.True(.Opt1AllDate.Checked AndAlso .Opt1AllDate.Visible AndAlso .cmbDate1b.Visible)
            Assert.Equal("Between", .cmbDate1.Text)
            Assert.Equal({"V1"}, Listed(.cmbFilter1, "Vendor ID"))
        End With
        ls = Preview()
        ' With no choices made, the viewer shows no selection and no parameters.
        Assert.Contains("(all records)", ls)
        Assert.Contains("(none)", ls)
    End Sub

    <Fact>
    Public Sub SelectionFormula_FollowsTheComparisonNotTheValueTypeAndTheOptionTables()
        ' A new dialog is set up by hand and asked for its formula, without a menu or a Preview.
        Using lf As New frmRptFilter
            lf.fs_ReportName = "x.rpt"
            lf.dateVisible1 = True
            lf.dateField1 = "TimeExpense.TEDate"
            ' Index 5 picks the ">=" comparison, and the ticked NOT wraps the date clause in Not
            ' (...).
            lf.cmbDate1.SelectedIndex = 5
            lf.cmbDate1a.Value = #3/2/2013#
            lf.chkNOT1.Checked = True
            lf.filterVisible1 = True
            lf.filterField1 = "Payment.PayType"
            Dim ldt As New DataTable
            ldt.Columns.Add("PayType", GetType(Integer))
            ldt.Rows.Add(2)
            lf.cmbFilter1.DataSource = ldt
            lf.cmbFilter1.ValueMember = "PayType"
            ' The chosen PayType 2 appears in the formula unquoted as = 2.
            lf.cmbFilter1.Value = 2
            lf.chkAll1.Checked = False
            ' Billed takes the table of the first date when the menu names none; both sides of a pair select all.
            lf.blnBilledVisible = True
            lf.chkUnBilled.Checked = True
            lf.blnOTVisible = True
            lf.strOT = "TE"
            lf.chkOT.Checked = True
            lf.blnClientsVisible = True
            lf.chkActiveClients.Checked = True
            lf.chkInactiveClients.Checked = True
            ' Un-billed reads the table of the first date, giving Not (Not IsNull(...)) on
            ' TimeExpense. Overtime for "TE" tests TimeEntry.TEOverTime. Ticking both active and
            ' inactive clients adds no clause.
            Assert.Equal("(Not (Date({TimeExpense.TEDate}) >= Date(2013,3,2))) AND ({Payment.PayType} = 2) AND " &
                         "(Not (Not IsNull({TimeExpense.TransactionID}))) AND ({TimeEntry.TEOverTime} = True)", lf.ff_SelectionFormula())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
