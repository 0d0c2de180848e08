Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Globalization

''' <summary>
''' Company-wide procedures: company information and custom labels, invoice defaults, totals,
''' the navigator chart, timers, backup and the outside programs the menus start.
''' </summary>
Partial Module mdlGProc

    Public gs_DefInvNames As String = ""
    Public gl_LastInvNum As Long = 0

#Region "Company"
    ''' <summary>
    ''' Reads the company's name, address, phone, fax, e-mail and closing date from the Company
    ''' table (columns CompanyName, Address1, Address2, City, State, Zip, Phone, Fax, Email,
    ''' ClosingDate); missing columns, or a company with no row yet (a new one), leave "".
    ''' The status bar and the open navigators show the name read.
    ''' </summary>
    Public Sub gp_GetCompanyInfo(ByVal pbShowErrors As Boolean)
        Try
            Dim ldt As DataTable = gf_GetDataTable("SELECT * FROM Company", Nothing)
            Dim lRow As DataRow = If(ldt.Rows.Count = 0, Nothing, ldt.Rows(0))
            Dim lf As Func(Of String, String) = Function(c) If(lRow IsNot Nothing AndAlso ldt.Columns.Contains(c), CStr(lRow(c) & "").Trim, "")
            gs_CoName = lf("CompanyName") : gs_CoAddress = lf("Address1") : gs_CoAddress2 = lf("Address2")
            gs_CoCity = lf("City") : gs_CoState = lf("State") : gs_CoZip = lf("Zip")
            gs_CoPhone = lf("Phone") : gs_CoFax = lf("Fax") : gs_CoEmail = lf("Email")
            gs_ClosingDate = If(IsDate(lf("ClosingDate")), CDate(lf("ClosingDate")).ToShortDateString, "01/01/1900")
        Catch ex As Exception
            If pbShowErrors Then gp_ExceptionHandler(ex)
        End Try
        frmMain.fp_ShowCompanyAndUser()
        For Each lf As frmNavRole In Application.OpenForms.OfType(Of frmNavRole)()
            lf.lblCompanyName.Text = gs_CoName
        Next
    End Sub

    ''' <summary>
    ''' Fills the custom-label arrays: the default captions, replaced by the company's own from
    ''' the CustomLabel table (ScreenName, FieldNo, Caption) unless custom labels are turned off.
    ''' </summary>
    Public Sub gp_FloodCustomLabels(ByVal psWhich As String)
        Dim la As New Dictionary(Of String, String()) From {
            {"Project", gs_Project_CusLabels}, {"Employee", gs_Employee_CusLabels}, {"Client", gs_Client_CusLabels},
            {"Vendor", gs_Vendor_CusLabels}, {"Company", gs_Company_CusLabels}, {"Activity", gs_ActivityCode_CusLabels},
            {"Expense", gs_ExpenseCode_CusLabels}, {"Budget", gs_Budget_Cuslabels}, {"Time Entry", gs_TimeEntry_CusLabels},
            {"Expense Log", gs_ExpenseLog_CusLabels}, {"Estimate", gs_Estimate_Cuslabels}, {"Purchase Order", gs_PO_Cuslabels},
            {"Client Contact", gs_ClientContact_CusLabels}}
        For Each lKV As KeyValuePair(Of String, String()) In la
            If psWhich = "ALL" OrElse String.Equals(psWhich, lKV.Key, StringComparison.OrdinalIgnoreCase) Then
                Array.Clear(lKV.Value, 0, lKV.Value.Length)
                lKV.Value(0) = lKV.Key
            End If
        Next
        gs_Company_CusLabels(21) = "Check"
        Dim ls_Off As String = gf_GetRegSetting("BQ2013", "GENERAL", "CustomLabelsOff", "0")
        If Not (ls_Off = "1" OrElse ls_Off.ToUpper = "TRUE" OrElse ls_Off = "-1") Then
            Try
                For Each lRow As DataRow In gf_GetDataTable("SELECT ScreenName, FieldNo, Caption FROM CustomLabel WHERE Caption IS NOT NULL", Nothing).Rows
                    Dim ls_Screen As String = CStr(lRow("ScreenName") & "")
                    Dim li As Integer = CInt(Val(lRow("FieldNo") & ""))
                    If la.ContainsKey(ls_Screen) AndAlso (psWhich = "ALL" OrElse String.Equals(psWhich, ls_Screen, StringComparison.OrdinalIgnoreCase)) _
                            AndAlso li >= 0 AndAlso li < la(ls_Screen).Length AndAlso CStr(lRow("Caption")).Trim <> "" Then
                        la(ls_Screen)(li) = CStr(lRow("Caption")).Trim
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        ' The open main window's menus take the labels (after another company or user, too).
        Dim lf_Main As frmMain = Application.OpenForms.OfType(Of frmMain)().FirstOrDefault()
        If lf_Main IsNot Nothing Then lf_Main.fp_DisplayCustomLabels()
    End Sub

    ''' <summary>Takes the amount format of the current culture (digits after the decimal point).</summary>
    Public Sub gp_SetDecFormat()
        CurrencyFormat = NumberFormatInfo.CurrentInfo.CurrencyDecimalDigits
    End Sub

    ''' <summary>The default invoice layouts (company setting INVOICE_DEFAULTNAMES).</summary>
    Public Sub gp_GetDefInvNames()
        Try
            gs_DefInvNames = gf_GetSettings("INVOICE", "DEFAULTNAMES", "String", "")
        Catch ex As Exception
            gs_DefInvNames = ""
        End Try
    End Sub

    ''' <summary>The last invoice number: the highest numeric TransactionInvNum (piStart below 0), else piStart.</summary>
    Public Sub gp_GetLastInvNum(ByVal piStart As Long)
        If piStart >= 0 Then
            gl_LastInvNum = piStart
            Exit Sub
        End If
        gl_LastInvNum = 0
        Try
            For Each lRow As DataRow In gf_GetDataTable("SELECT TransactionInvNum FROM TransactionTable WHERE TransactionInvNum IS NOT NULL", Nothing).Rows
                Dim ls As String = CStr(lRow(0) & "").Trim
                If ls <> "" AndAlso IsNumeric(ls) AndAlso CLng(ls) > gl_LastInvNum Then gl_LastInvNum = CLng(ls)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes group members whose record no longer exists (after records came in from another
    ''' program) and marks the group list changed.
    ''' </summary>
    Public Sub gp_UpdateGroupTables(ByVal psGroupID As String, ByVal psEntity As String, ByVal psMemberID As String, ByVal pbRemoveOrphans As Boolean)
        Dim ls_SQL As String = ""
        Dim ls_Stamp As String = ""
        Select Case psEntity.ToUpper
            Case "EMPLOYEE", "VENDOR"
                ls_SQL = "DELETE FROM EmployeeGroupDetail WHERE EmployeeID NOT IN (SELECT EmployeeID FROM Employee)" : ls_Stamp = "G_DTEG"
            Case "CLIENT"
                ls_SQL = "DELETE FROM ClientGroupDetail WHERE ClientID NOT IN (SELECT ClientID FROM Client)" : ls_Stamp = "G_DTCG"
            Case "ACTIVITY"
                ls_SQL = "DELETE FROM ActivityGroupDetail WHERE ActivityID NOT IN (SELECT ActivityID FROM Activity)" : ls_Stamp = "G_DTAG"
            Case "EXPENSE"
                ls_SQL = "DELETE FROM ExpenseGroupDetail WHERE ExpID NOT IN (SELECT ExpID FROM Expense)" : ls_Stamp = "G_DTEXG"
            Case "PROJECT"
                ls_Stamp = "G_DTPG"
        End Select
        Try
            If pbRemoveOrphans AndAlso ls_SQL <> "" Then gf_ExecuteQuery(ls_SQL, Nothing)
            If ls_Stamp <> "" Then ff_WriteSettings("GENERAL", ls_Stamp, Now.ToUniversalTime)
        Catch ex As Exception
            gp_ExceptionHandler(ex, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the stored totals of one project or, for "GETALLPROJECTS", of all:
    ''' Project.TotalHours (hours entered) and Project.TotalAmount (hours times bill rate).
    ''' </summary>
    Public Sub gp_RefreshProjectTotals(ByVal psProjectID As String)
        Dim ls_SQL As String = "UPDATE Project SET TotalHours = IIF((SELECT SUM(TEHours) FROM TimeEntry WHERE TimeEntry.ProjectID = Project.ProjectID) IS NULL, 0, (SELECT SUM(TEHours) FROM TimeEntry WHERE TimeEntry.ProjectID = Project.ProjectID))," &
            " TotalAmount = IIF((SELECT SUM(TEHours * TEBillRate) FROM TimeEntry WHERE TimeEntry.ProjectID = Project.ProjectID) IS NULL, 0, (SELECT SUM(TEHours * TEBillRate) FROM TimeEntry WHERE TimeEntry.ProjectID = Project.ProjectID))"
        Try
            Cursor.Current = Cursors.WaitCursor
            If psProjectID.ToUpper = "GETALLPROJECTS" Then
                gf_ExecuteQuery(ls_SQL, Nothing)
            Else
                Using lcmd As New OleDbCommand(ls_SQL & " WHERE ProjectID = ?", gf_Connection(Nothing))
                    lcmd.Parameters.AddWithValue("?", psProjectID)
                    lcmd.ExecuteNonQuery()
                End Using
            End If
            g_dtProject = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The query behind the navigator's chart: one row per month of the year (Month, Amount) for
    ''' "Monthly Cash Flow" (payments), "Monthly Billing" (invoices), "Monthly Aging" (invoiced
    ''' less paid by the month's end), "Billable Hours" and "Non-Billable Hours" (of one employee
    ''' when psEmployeeID is given).
    ''' </summary>
    Public Function gf_GetChartQuery(ByVal psReportName As String, ByVal psYear As String, ByVal psEmployeeID As String) As String
        Dim li_Year As Integer = If(IsNumeric(psYear), CInt(psYear), Today.Year)
        Dim ls_Emp As String = If(psEmployeeID = "", "", " AND EmployeeID = '" & gf_CleanString(psEmployeeID) & "'")
        Dim la As New List(Of String)
        For li As Integer = 1 To 12
            Dim ls_From As String = "#" & MakeUSDATE(New Date(li_Year, li, 1)) & "#"
            Dim ls_To As String = "#" & MakeUSDATE(New Date(li_Year, li, 1).AddMonths(1)) & "#"
            Dim ls_Value As String
            Select Case psReportName
                Case "Monthly Cash Flow"
                    ls_Value = "SELECT SUM(PayAmt) FROM Payment WHERE PayDate >= " & ls_From & " AND PayDate < " & ls_To
                Case "Monthly Billing"
                    ls_Value = "SELECT SUM(TransactionInvBillAmt) FROM TransactionTable WHERE IsDraft = 0 AND InvoiceDate >= " & ls_From & " AND InvoiceDate < " & ls_To
                Case "Billable Hours", "Non-Billable Hours"
                    ls_Value = "SELECT SUM(TEHours) FROM TimeEntry WHERE TEBill " & If(psReportName = "Billable Hours", "<> 0", "= 0") & ls_Emp & " AND TEDate >= " & ls_From & " AND TEDate < " & ls_To
                Case Else ' Monthly Aging
                    ls_Value = "SELECT IIF(SUM(TransactionInvBillAmt) IS NULL, 0, SUM(TransactionInvBillAmt)) - IIF((SELECT SUM(PayAmt) FROM Payment WHERE PayDate < " & ls_To & ") IS NULL, 0, (SELECT SUM(PayAmt) FROM Payment WHERE PayDate < " & ls_To & ")) FROM TransactionTable WHERE IsDraft = 0 AND InvoiceDate < " & ls_To
            End Select
            la.Add("SELECT " & li & " AS MonthNo, '" & CultureInfo.InvariantCulture.DateTimeFormat.GetAbbreviatedMonthName(li) & "' AS [Month], IIF((" & ls_Value & ") IS NULL, 0, (" & ls_Value & ")) AS Amount FROM (SELECT COUNT(*) AS N FROM AccountTypeList) AS OneRow")
        Next
        Return "SELECT [Month], Amount FROM (" & String.Join(" UNION ALL ", la) & ") AS Months ORDER BY MonthNo"
    End Function

    ''' <summary>Records a change of a record's ID (here: in the event log).</summary>
    Public Sub gp_ChangeIDHistoryAddRecord(ByVal piType As Integer, ByVal psEntity As String, ByVal psOldID As String, ByVal psNewID As String, ByVal psUserID As String)
        WriteToEventLogFile(psUserID & "~" & Chr(246) & "~" & psEntity & "~" & Chr(246) & "~Change ID~" & Chr(246) & "~" & psOldID & " -> " & psNewID)
    End Sub
#End Region

#Region "Outside programs and files"
    ''' <summary>The text of a web page, or Nothing when it cannot be had within piTimeout milliseconds.</summary>
    Public Function gf_GetWebDoc(ByVal psURL As String, ByVal pbPost As Boolean, ByVal psPostData As String, ByVal piPort As Integer, ByVal psUser As String, ByVal psPassword As String, ByVal psProxy As String, ByVal pbShowErrors As Boolean, ByVal piTimeout As Integer) As String
        Try
            Dim lReq As Net.HttpWebRequest = CType(Net.WebRequest.Create(psURL), Net.HttpWebRequest)
            lReq.Timeout = If(piTimeout > 0, piTimeout, 10000)
            If psUser <> "" Then lReq.Credentials = New Net.NetworkCredential(psUser, psPassword)
            If psProxy <> "" Then lReq.Proxy = New Net.WebProxy(psProxy)
            If pbPost Then
                lReq.Method = "POST"
                lReq.ContentType = "application/x-www-form-urlencoded"
                Dim la_Bytes As Byte() = Text.Encoding.UTF8.GetBytes(If(psPostData, ""))
                Using lo_Stream As IO.Stream = lReq.GetRequestStream
                    lo_Stream.Write(la_Bytes, 0, la_Bytes.Length)
                End Using
            End If
            Using lResp As Net.WebResponse = lReq.GetResponse, lReader As New IO.StreamReader(lResp.GetResponseStream)
                Return lReader.ReadToEnd
            End Using
        Catch ex As Exception
            If pbShowErrors Then MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks for a program update at the address the company setting GENERAL/UPDATEURL names
    ''' (none is set by default): its notice, the address of the release on the first line and the
    ''' message after it, is shown in frmUpdate. Asked again while frmUpdate is open (its
    ''' Download), the release's address is opened.
    ''' </summary>
    Public Sub gp_GetUpdates(ByVal pbSilent As Boolean)
        Dim ls_URL As String = gf_GetSettings("GENERAL", "UPDATEURL", "String", "") & ""
        If ls_URL = "" Then
            If Not pbSilent Then MessageBox.Show("No update service is set up for this installation of " & My.Resources.ApplicationName & ".", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim ls_Doc As String = (gf_GetWebDoc(ls_URL, False, "", 0, "", "", "", Not pbSilent, 10000) & "").Replace(vbCr, "").Trim
        If ls_Doc = "" Then
            If Not pbSilent Then MessageBox.Show("No update is available.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim li As Integer = ls_Doc.IndexOf(vbLf)
        Dim ls_Link As String = If(li < 0, ls_Doc, ls_Doc.Substring(0, li)).Trim
        Dim lOpen As frmUpdate = TryCast(Application.OpenForms("frmUpdate"), frmUpdate)
        If lOpen IsNot Nothing Then
            Try
                gp_RunProcess(ls_Link)
            Catch ex As Exception
                gp_ExceptionHandler(ex, False, False)
            End Try
            Exit Sub
        End If
        Dim lf As New frmUpdate
        lf.txtMessage.Text = If(li < 0, "", ls_Doc.Substring(li + 1).Trim)
        lf.lblLink.Tag = ls_Link
        lf.ShowDialog()
        lf.Dispose()
    End Sub

    ''' <summary>Starts the timesheet wizard program (BQTSWiz2013.exe in the program folder) when it is installed.</summary>
    Public Sub gp_BQTSWizLaunch()
        Dim ls_File As String = IO.Path.Combine(AppPath, "BQTSWiz2013.exe")
        If IO.File.Exists(ls_File) Then
            ' A program is started itself, as File > Convert Data from Earlier Version starts its
            ' own (gp_RunProcess opens documents and addresses).
            Try
                Process.Start(ls_File)
            Catch ex As Exception
                gp_ExceptionHandler(ex, False, False)
            End Try
        Else
            MessageBox.Show("The timesheet wizard is not installed (" & ls_File & ").", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>Refreshes the definitions of the views of an upsized SQL Server company.</summary>
    Public Sub gp_OptimizeViews(ByVal pbRefresh As Boolean, ByVal pbShowErrors As Boolean, ByVal pCN As OleDbConnection)
        Try
            For Each lRow As DataRow In gf_GetDataTable("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.VIEWS", pCN).Rows
                If pbRefresh Then gf_ExecuteQuery("EXEC sp_refreshview '" & gf_CleanString(lRow(0)) & "'", pCN)
            Next
        Catch ex As Exception
            If pbShowErrors Then gp_ExceptionHandler(ex)
        End Try
    End Sub

    ''' <summary>Copies the company file to a file the user picks and notes the date (REMINDER_LASTBACKUPON).</summary>
    Public Sub gp_filebackup()
        If gs_DataProvider <> "JET" OrElse Not IO.File.Exists(gs_DBDir) Then Exit Sub
        Using lDlg As New SaveFileDialog
            lDlg.Title = "Back up the company file"
            lDlg.FileName = IO.Path.GetFileNameWithoutExtension(gs_DBDir) & "_" & Today.ToString("yyyyMMdd") & IO.Path.GetExtension(gs_DBDir)
            lDlg.InitialDirectory = IO.Path.GetDirectoryName(gs_DBDir)
            If lDlg.ShowDialog <> DialogResult.OK Then Exit Sub
            Try
                IO.File.Copy(gs_DBDir, lDlg.FileName, True)
                ff_WriteSettings("REMINDER", "LASTBACKUPON", Today.ToShortDateString)
                MessageBox.Show("The company file was backed up to " & lDlg.FileName & ".", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                gp_ExceptionHandler(ex)
            End Try
        End Using
    End Sub
#End Region

#Region "Timers"
    ''' <summary>
    ''' Opens a timer window: a new one, or (pbRestore) the unsaved timer kept under psRegKey;
    ''' the project, activity, employee and description are filled in when given, and pbStart
    ''' starts it. False when no timer could be opened.
    ''' </summary>
    Public Function gf_OpenNewTimer(ByVal pbRestore As Boolean, ByVal psRegKey As Object, ByVal pbStart As Boolean, ByVal psProjectID As String, ByVal psActivityID As String, ByVal psEmployeeID As String, ByVal psDescription As String) As Boolean
        Dim lTimer As New frmTimer(pbRestore, psRegKey)
        If frmTimer.NoRecords Then
            lTimer.Dispose()
            Return False
        End If
        If psProjectID <> "" Then lTimer.cmbProj.Value = psProjectID
        If psActivityID <> "" Then lTimer.cmbAC.Value = psActivityID
        If psEmployeeID <> "" Then lTimer.cmbEmp.Value = psEmployeeID
        If psDescription <> "" Then lTimer.txtDesc.Text = psDescription
        Dim lMain As Form = Application.OpenForms("frmMain")
        If gb_NonMdi OrElse gb_TabMdi OrElse lMain Is Nothing Then
            lTimer.ShowInTaskbar = True
        Else
            lTimer.MdiParent = lMain
        End If
        lTimer.Show()
        lTimer.BringToFront()
        If pbStart Then lTimer.cmdStart_Click()
        Return True
    End Function

    ''' <summary>
    ''' Reopens the timers left unsaved by an earlier session of this user (kept in the registry
    ''' under SOFTWARE\…\BQ2013\frmTimer\user): opens the timer control, then each timer as
    ''' Open Unsaved Timers does, asking first unless pbQuiet.
    ''' </summary>
    Public Sub gp_CheckUnsavedTimersAtStartup(ByVal pbQuiet As Boolean)
        Dim li_Count As Integer = 0
        Try
            Using lSoftware As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE")
                If lSoftware Is Nothing Then Exit Sub
                For Each ls_Vendor As String In lSoftware.GetSubKeyNames
                    Using lKey As Microsoft.Win32.RegistryKey = lSoftware.OpenSubKey(ls_Vendor & "\BQ2013\frmTimer\" & gs_UserID)
                        If lKey IsNot Nothing Then li_Count += lKey.GetSubKeyNames.Count(Function(k) Not k.StartsWith(frmTimer.fg_SessionID.ToString, StringComparison.OrdinalIgnoreCase))
                    End Using
                Next
            End Using
        Catch ex As Exception
            Exit Sub
        End Try
        If li_Count = 0 Then Exit Sub
        If Not pbQuiet AndAlso MessageBox.Show("There are " & li_Count & " unsaved timer(s) from an earlier session. Open them now?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Dim lMain As frmMain = TryCast(Application.OpenForms("frmMain"), frmMain)
        If lMain Is Nothing Then Exit Sub
        lMain.mnuTimeExp(lMain.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(lMain.MainMenu.Tools("mnuViewTimer"), Nothing))
        lMain.mnuTimeExp(lMain.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(lMain.MainMenu.Tools("kOpenUnsavedTimers"), Nothing))
    End Sub
#End Region

End Module
