' Handles clicks on the analysis toolbar items by opening one shared report-filter form, set up
' for the chosen report. Control enters mnuAnalysis with the clicked tool and stops with a message
' when gvi_NumOfPaidUsers is 1. Otherwise it takes frmRptFilter.DefInstance, calls fp_SaveFilters
' and fp_AssignParent on it, and sets the report file, option flags, up to two date ranges and up
' to three lookup filters according to the lowercased tool key. Each filter pairs a caption, a
' Table.Column field, a bare combo column and a query that fills its list. The form is shown only
' after the Select Case, so every setting must be in place before Show; a key matching no case
' skips setup but still shows the form.
#Region "Imports"
Imports System.Data.OleDb
Imports BQCCProcess2013
Imports LanteVo.My.Resources
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Analysis Routines"

    ''' <summary>
    ''' Click handler shared by all analysis tools: it reads only e.Tool.Key, so adding a report
    ''' means adding a Case label here and a matching key on the toolbar tool. Sender is not used.
    ''' </summary>
    Public Sub mnuAnalysis(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Only the exact count 1 is blocked: the message box appears and the sub returns before
        ' the filter form is touched, so no report of any key opens. A count of 0 or 2 and above
        ' falls through to the normal path.
        If gvi_NumOfPaidUsers = 1 Then
            MsgBox(LiteMessage, MsgBoxStyle.Information, ApplicationName)
            Exit Sub
        End If

        ' The form comes from DefInstance rather than being created here. fp_SaveFilters below
        ' clears its report settings, so a property a case leaves unassigned starts empty.
        Dim f As frmRptFilter = frmRptFilter.DefInstance
        ' Scratch holder for each list query; every case assigns it before copying it into rsSQL1,
        ' rsSQL2 or rsSQL3, so no value carries from one case into another.
        Dim rsSQL As String
        ' Runs before any property is set, so whatever it does to the form cannot undo the
        ' assignments made by the Select Case below.
        f.fp_SaveFilters()
        ' The parent is set on the same DefInstance object that f refers to, before the form is
        ' configured or shown.
        fp_AssignParent(frmRptFilter.DefInstance)

        ' Matching is case-insensitive because the key is lowercased and every Case label is
        ' written in lowercase: a key of "mnuAnalysis4" or "MNUANALYSIS4" both reach the
        ' "mnuanalysis4" branch. A new label with a capital letter would never match.
        Select Case e.Tool.Key.ToLower
            ' Two keys share one setup; the inner If tests the key again only to choose the report
            ' file, so every other setting below applies to both.
            Case "mnuwipar", "mnuwiparsummary"
                If e.Tool.Key.ToLower = "mnuwipar" Then
                    ' The path is plain concatenation with no separator added, giving gs_ReportDir
                    ' followed directly by Billing\WIP+AR detail.rpt.
                    f.fs_ReportName = gs_ReportDir + "Billing\WIP+AR detail.rpt"
                Else
                    f.fs_ReportName = gs_ReportDir + "Billing\WIP+AR Summary.rpt"
                End If
                f.blnClientsVisible = False
                f.blnProjectsVisible = False
                f.blnBillableVisible = True
                ' Cases that set these strings to "TX" use TimeExpense columns for their date
                ' field, and cases that set "TE" use TimeEntry columns; keep the pair consistent
                ' when copying a case.
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = True
                f.strApproved = "TX"
                f.blnOTVisible = True
                f.strOT = "TX"
                ' Date range 1 is shown with an "All Dates" caption and is tied to the TEDate
                ' column of TimeExpense.
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                ' Only one date range here, so dateCaption2 and dateField2 are left unassigned in
                ' this branch.
                f.dateVisible2 = False

                f.filterVisible1 = True
                ' Caption is "All " plus element 0 of the employee label array plus "s"; if that
                ' element is "Staff Member", the caption reads "All Staff Members".
                f.filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"
                ' filterField holds a table-qualified column, while comboField on the next line
                ' holds the bare column name that is also the first column of the list query.
                f.filterField1 = "TimeExpense.EmployeeID"
                f.comboField1 = "EmployeeID"
                ' Employee list ordered by EmployeeID, with the ID first and the first and last
                ' name after it.
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                f.rsSQL1 = rsSQL

                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField2 = "TimeExpense.ProjectID"
                f.comboField2 = "ProjectID"
                ' The project list query comes from fp_SetEmpCtrSQL rather than a literal SELECT;
                ' every project filter in this method uses the same call with "Project".
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL2 = rsSQL
                ' Third filter hidden in this branch; its caption, field and query are not
                ' assigned.
                f.filterVisible3 = False
            ' Same setup as mnuanalysis2 except the report file; both read TimeEntry rather than
            ' TimeExpense.
            Case "mnuanalysis1"
                f.fs_ReportName = gs_ReportDir + "Analysis\A-Hours B-Hours Comparison.rpt"


                f.blnClientsVisible = False
                f.blnProjectsVisible = False
                f.blnBillableVisible = True
                f.strBillable = "TE"
                f.blnBilledVisible = True
                f.strBilled = "TE"
                ' Approved and OT options are hidden, and their strings are not assigned in this
                ' branch.
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeEntry.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField1 = "TimeEntry.EmployeeID"
                f.comboField1 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField2 = "TimeEntry.ProjectID"
                f.comboField2 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL2 = rsSQL
                f.filterVisible3 = False

            ' Identical to mnuanalysis1 apart from the report file, so a change to one usually
            ' belongs in both.
            Case "mnuanalysis2"
                f.fs_ReportName = gs_ReportDir + "Analysis\A-Hours B-Hours Comparison by Project.rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = False
                f.blnBillableVisible = True
                f.strBillable = "TE"
                f.blnBilledVisible = True
                f.strBilled = "TE"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeEntry.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField1 = "TimeEntry.EmployeeID"
                f.comboField1 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField2 = "TimeEntry.ProjectID"
                f.comboField2 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL2 = rsSQL
                f.filterVisible3 = False
            ' Filter order differs from the cases above: project first, client second, employee
            ' third. The employee filter here points at Project.EmployeeID, not
            ' TimeEntry.EmployeeID.
            Case "mnuanalysis3"
                f.fs_ReportName = gs_ReportDir + "Billing\Bill By Activity.rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TE"
                f.blnBilledVisible = False
                ' strBilled is still assigned although its option is hidden; only Billable is
                ' visible among the flags here.
                f.strBilled = "TE"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeEntry.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")
                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                ' Client list with ClientID first, then company and contact names, ordered by ID;
                ' the trailing space after the semicolon is part of the string.
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            ' mnuanalysis4 through mnuanalysis9 share one setup and differ only in the report file
            ' (monthly, quarterly, yearly, each plain and summarized), so an edit to one of these
            ' six usually applies to all of them.
            Case "mnuanalysis4"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Monthly).rpt"

                ' Client and project options are both visible here, unlike the A-Hours/B-Hours
                ' comparison cases.
                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            Case "mnuanalysis5"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Quarterly).rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            Case "mnuanalysis6"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Yearly).rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            Case "mnuanalysis7"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Monthly)(Summarized).rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            Case "mnuanalysis8"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Quarterly)(Summarized).rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            Case "mnuanalysis9"
                f.fs_ReportName = gs_ReportDir + "Analysis\Cost Analysis (Yearly)(Summarized).rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeExpense.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            ' Unlike mnuanalysis4 to 9, the employee filter here uses TimeEntry.EmployeeID, while
            ' the project and client filters still use Project columns.
            Case "mnuanalysis10"
                f.fs_ReportName = gs_ReportDir + "Company\Staff Billing Performance Report.rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TE"
                f.blnBilledVisible = True
                f.strBilled = "TE"
                f.blnApprovedVisible = False
                f.blnOTVisible = False

                f.dateVisible1 = True
                f.dateCaption1 = "All Dates"
                f.dateField1 = "TimeEntry.TEDate"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")
                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "


                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "TimeEntry.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            ' Payment report: all four yes/no options are hidden and their strings are not set,
            ' and the single date range uses Payment.PayDate.
            Case "mnuanalysis11"
                f.fs_ReportName = gs_ReportDir + "Payment\Cash Receipts YTD Comparison.rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = True
                f.blnBillableVisible = False
                f.blnBilledVisible = False
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateField1 = "Payment.PayDate"
                f.dateCaption1 = "All Dates"
                f.dateVisible2 = False
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                ' Project and client filters here point at TransactionTable columns rather than
                ' Project, while the list queries are the same as elsewhere.
                f.filterField1 = "TransactionTable.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL

                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "TransactionTable.ClientID"
                f.comboField2 = "ClientID"

                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL

                ' Only two lookup filters; the employee filter is hidden for this report.
                f.filterVisible3 = False
            ' The only setup with two date ranges over different tables: time and expense dates
            ' from TimeExpense and invoice dates from TransactionTable, each with its own caption.
            Case "mnuanalysis12"
                f.fs_ReportName = gs_ReportDir + "Billing\GrossMargin.rpt"

                f.blnClientsVisible = True
                f.blnProjectsVisible = True
                f.blnBillableVisible = True
                f.strBillable = "TX"
                f.blnBilledVisible = True
                f.strBilled = "TX"
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Time and Expense Dates"
                f.dateField1 = "TimeExpense.TEDate"
                ' Both ranges are visible, so both dateField1 and dateField2 must be set for this
                ' key.
                f.dateVisible2 = True
                f.dateCaption2 = "All Invoice Dates"
                f.dateField2 = "TransactionTable.InvoiceDate"
                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Project.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            ' mnuanalysis13 and mnuanalysis14 match in every setting except the report file; both
            ' hide all yes/no options and filter on allocation start and end dates.
            Case "mnuanalysis13"
                f.fs_ReportName = gs_ReportDir + "Project\Allocation Revenue Earned With Forecast.rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = True
                f.blnBillableVisible = False
                f.blnBilledVisible = False
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Allocation Start Dates"
                ' The two ranges come from EmployeeProjectData.StartDate and
                ' EmployeeProjectData.EndDate, so start and end are chosen separately.
                f.dateField1 = "EmployeeProjectData.StartDate"
                f.dateVisible2 = True
                f.dateCaption2 = "All Allocation End Dates"
                f.dateField2 = "EmployeeProjectData.EndDate"


                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                ' Employee filter here uses Employee.EmployeeID, while the other two filters use
                ' Project columns.
                f.filterField3 = "Employee.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
            ' Same settings as mnuanalysis13, with a report file under the Employee folder.
            Case "mnuanalysis14"
                f.fs_ReportName = gs_ReportDir + "Employee\Allocation Revenue Earned With Forecast (By Employee).rpt"

                f.blnClientsVisible = False
                f.blnProjectsVisible = True
                f.blnBillableVisible = False
                f.blnBilledVisible = False
                f.blnApprovedVisible = False
                f.blnOTVisible = False
                f.dateVisible1 = True
                f.dateCaption1 = "All Allocation Start Dates"
                f.dateField1 = "EmployeeProjectData.StartDate"
                f.dateVisible2 = True
                f.dateCaption2 = "All Allocation End Dates"
                f.dateField2 = "EmployeeProjectData.EndDate"

                f.filterVisible1 = True
                f.filterCaption1 = "All " + gs_Project_CusLabels(0) + "s"
                f.filterField1 = "Project.ProjectID"
                f.comboField1 = "ProjectID"
                rsSQL = fp_SetEmpCtrSQL("Project")

                f.rsSQL1 = rsSQL
                f.filterVisible2 = True
                f.filterCaption2 = "All " + gs_Client_CusLabels(0) + "s"
                f.filterField2 = "Project.ClientID"
                f.comboField2 = "ClientID"
                rsSQL = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "

                f.rsSQL2 = rsSQL
                f.filterVisible3 = True
                f.filterCaption3 = "All " + gs_Employee_CusLabels(0) + "s"
                f.filterField3 = "Employee.EmployeeID"
                f.comboField3 = "EmployeeID"
                rsSQL = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"

                f.rsSQL3 = rsSQL
        End Select

        ' fp_AssignParent is called a second time, now with My.Forms.frmRptFilter, after setup and
        ' before Show.
        fp_AssignParent(My.Forms.frmRptFilter)
        ' Show comes after all settings, then fp_formActivate runs on the visible form, and
        ' BringToFront raises it above other windows; this also runs when no case matched.
        f.Show()
        f.fp_formActivate()
        f.BringToFront()
        ' Clears only the local variable; a form that has been shown stays open and is still
        ' reachable through DefInstance on the next click.
        f = Nothing
    End Sub

#End Region

End Class
