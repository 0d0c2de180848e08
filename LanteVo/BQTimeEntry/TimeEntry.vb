Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Namespace BQTimeEntry

    ''' <summary>
    ''' One time entry, filled by its caller (to-do conversion, timer, time card) and written into
    ''' TimeEntry by InsertTimeEntry. The employee, project and activity come from the one-row
    ''' tables the caller sets. Hours are evaluated against the activity minimum and the time
    ''' increment, and the rates come from GetCorrectRates.
    ''' </summary>
    Public Class TimeEntry
        Inherits BQConnection

        Private ReadOnly _cn As OleDbConnection
        Private _ReturnMessage As String = ""
        Private _TEID As Guid = Guid.Empty

        Public Sub New(ByVal cn As OleDbConnection, ByVal DatabaseType As DataBaseType)
            MyBase.New(DatabaseType)
            _cn = cn
        End Sub

        Public Property EmployeeTable As DataTable
        Public Property ProjectTable As DataTable
        Public Property ActivityTable As DataTable
        Public Property GeneralTimeEntry As GeneralTimeEntry
        Public Property GetCorrectRates As RatesForTimeEntry

        Public Property AllowOverTime As Boolean
        Public Property IGNORE_OTRatesFor_COMP_VAC_SICK_HOL As Boolean
        Public Property IsOverTime As Boolean
        Public Property ExtraWork As Integer
        Public Property Description As String = ""
        Public Property Memo As String = ""
        Public Property ShowMemoOnInvoice As Boolean
        Public Property ShowMemoOnJournal As Boolean
        Public Property ExpenseAccountID As String = ""
        Public Property IncomeAccountID As String = ""
        ''' <summary>-1 billable, 0 not billable (Jet's yes/no).</summary>
        Public Property Billable As Integer
        Public Property Tax1 As Double
        Public Property Tax2 As Double
        Public Property Tax3 As Double
        Public Property StartTime As Date
        Public Property StopTime As Date
        Public Property Other1 As Object = ""
        Public Property Other2 As Object = ""
        Public Property Other3 As Object = ""
        ''' <summary>"True" applies the activity's minimum hours to billable entries only.</summary>
        Public Property EvaluateTEBillableOnly As String = "True"
        Public Property aHours As Double
        Public Property TEHours As Double
        Public Property MinimumTimeIncrement As Decimal
        Public Property ApplyTimeIncrToBHrsOnly As Boolean
        Public Property IsApproved As Integer
        Public Property ApprovalStatus As Integer
        Public Property TEDate As Date = Date.Today
        ''' <summary>Rates found by GetCorrectRates when the entry is inserted.</summary>
        Public Property BillRate As Decimal
        Public Property CostRate As Decimal

        Public ReadOnly Property ReturnMessage As String
            Get
                Return _ReturnMessage
            End Get
        End Property

        ''' <summary>The key of the row written by InsertTimeEntry (Guid.Empty before).</summary>
        Public ReadOnly Property TEID As Guid
            Get
                Return _TEID
            End Get
        End Property

        Public ReadOnly Property Connection As OleDbConnection
            Get
                Return _cn
            End Get
        End Property

        Public ReadOnly Property EmployeeID As String
            Get
                Return FirstValue(EmployeeTable, "EmployeeID")
            End Get
        End Property

        Public ReadOnly Property ProjectID As String
            Get
                Return FirstValue(ProjectTable, "ProjectID")
            End Get
        End Property

        Public ReadOnly Property ActivityID As String
            Get
                Return FirstValue(ActivityTable, "ActivityID")
            End Get
        End Property

        Friend Shared Function FirstValue(ByVal pTable As DataTable, ByVal pColumn As String) As String
            If pTable Is Nothing OrElse pTable.Rows.Count = 0 OrElse Not pTable.Columns.Contains(pColumn) Then Return ""
            Return pTable.Rows(0)(pColumn) & ""
        End Function

        ''' <summary>
        ''' Evaluates hours and rates and writes the entry. Returns True with ReturnMessage
        ''' "Data saved successfully." or False with the reason.
        ''' </summary>
        Public Function InsertTimeEntry() As Boolean
            _ReturnMessage = ""
            If EmployeeID = "" Then
                _ReturnMessage = "The " & gs_Employee_CusLabels(0) & " was not found."
                Return False
            ElseIf ProjectID = "" Then
                _ReturnMessage = "The " & gs_Project_CusLabels(0) & " was not found."
                Return False
            ElseIf ActivityID = "" Then
                _ReturnMessage = "The " & gs_ActivityCode_CusLabels(0) & " was not found."
                Return False
            End If

            EvaluateHours()

            If GetCorrectRates Is Nothing Then GetCorrectRates = New RatesForTimeEntry(_cn)
            GetCorrectRates.GetRates(Me)

            If GeneralTimeEntry Is Nothing Then GeneralTimeEntry = New GeneralTimeEntry(_cn)
            Try
                _TEID = GeneralTimeEntry.Insert(Me)
                If ApprovalStatus = 1 Then TEData.AddWorkFlow(_cn, "TimeEntry", _TEID, EmployeeID, 1)
                _ReturnMessage = "Data saved successfully."
                Return True
            Catch ex As Exception
                _ReturnMessage = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' TEHours (billable hours) are raised to the activity's minimum hours and rounded up to the
        ''' time increment; aHours (actual hours) follow the increment only when it is not limited
        ''' to billable hours.
        ''' </summary>
        Private Sub EvaluateHours()
            Dim ld_MinHours As Double = 0
            If ActivityTable IsNot Nothing AndAlso ActivityTable.Columns.Contains("AC_MinHours") Then
                If IsNumeric(ActivityTable.Rows(0)("AC_MinHours") & "") Then ld_MinHours = CDbl(ActivityTable.Rows(0)("AC_MinHours"))
            End If
            Dim lb_BillableOnly As Boolean = True
            If EvaluateTEBillableOnly & "" <> "" Then lb_BillableOnly = CBool(EvaluateTEBillableOnly)
            If ld_MinHours > 0 AndAlso TEHours > 0 AndAlso TEHours < ld_MinHours AndAlso (Not lb_BillableOnly OrElse Billable <> 0) Then
                TEHours = ld_MinHours
            End If
            If MinimumTimeIncrement > 0 Then
                TEHours = RoundUp(TEHours, CDbl(MinimumTimeIncrement))
                If Not ApplyTimeIncrToBHrsOnly Then aHours = RoundUp(aHours, CDbl(MinimumTimeIncrement))
            End If
        End Sub

        Private Shared Function RoundUp(ByVal pHours As Double, ByVal pIncr As Double) As Double
            If pHours <= 0 Then Return pHours
            Return Math.Round(Math.Ceiling(Math.Round(pHours / pIncr, 6)) * pIncr, 4)
        End Function

    End Class

    ''' <summary>
    ''' Writes time entries into TimeEntry. Only the columns the company file has are written.
    ''' </summary>
    Public Class GeneralTimeEntry

        Private ReadOnly _cn As OleDbConnection

        Public Sub New(ByVal cn As OleDbConnection)
            _cn = cn
        End Sub

        Public Function Insert(ByVal te As TimeEntry) As Guid
            Dim lg_ID As Guid = Guid.NewGuid
            Dim ld_Now As Date = Now
            Dim lo_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                {"TEID", lg_ID}, {"EmployeeID", te.EmployeeID}, {"ProjectID", te.ProjectID}, {"ActivityID", te.ActivityID},
                {"ProjectName", TimeEntry.FirstValue(te.ProjectTable, "ProjectName")},
                {"TEDate", te.TEDate.Date}, {"TEHours", te.TEHours}, {"aHours", te.aHours}, {"TEBill", te.Billable},
                {"TEBillRate", te.BillRate}, {"TECostRate", te.CostRate}, {"WUD", 1}, {"TEDescription", te.Description & ""},
                {"TEMemo", te.Memo & ""}, {"TETax1", If(te.Tax1 <> 0, -1, 0)}, {"TETax2", If(te.Tax2 <> 0, -1, 0)},
                {"TETax3", If(te.Tax3 <> 0, -1, 0)}, {"StartTime", te.StartTime}, {"StopTime", te.StopTime},
                {"TEOverTime", If(te.IsOverTime, -1, 0)}, {"ExtraWork", te.ExtraWork}, {"IncomeAccountID", te.IncomeAccountID & ""},
                {"ExpenseAccountID", te.ExpenseAccountID & ""}, {"ShowMemoOnInvoice", If(te.ShowMemoOnInvoice, -1, 0)},
                {"ShowMemoOnJournal", If(te.ShowMemoOnJournal, -1, 0)}, {"Other1", te.Other1 & ""}, {"Other2", te.Other2 & ""},
                {"Other3", te.Other3 & ""}, {"ApprovalStatus", te.ApprovalStatus}, {"IsApproved", te.IsApproved},
                {"CreatedOn", ld_Now}, {"LastUpdated", ld_Now}, {"LastUpdatedBy", gs_UserID}}
            TEData.InsertRow(_cn, "TimeEntry", lo_Values)
            Return lg_ID
        End Function

    End Class

    ''' <summary>
    ''' Finds the rates of a time entry: the bill rate from the project's service fee schedule
    ''' (FeeScheduleDetail of Project.FSID: a rate for the activity and employee, else for the
    ''' activity, else for the employee), else from the employee row (EmpBillRate); the cost rate
    ''' (EmpCostRate) and, for overtime the user may record, the overtime rate (EmpOTRate) unless
    ''' the activity is COMP, VAC, SICK or HOL and those are set to ignore it.
    ''' </summary>
    Public Class RatesForTimeEntry

        Private ReadOnly _cn As OleDbConnection

        Public Sub New(ByVal cn As OleDbConnection)
            _cn = cn
        End Sub

        Public Sub GetRates(ByVal te As TimeEntry)
            Dim ldt_Emp As DataTable = te.EmployeeTable
            If ldt_Emp Is Nothing OrElse ldt_Emp.Rows.Count = 0 Then
                ldt_Emp = TEData.Table(_cn, "SELECT * FROM Employee WHERE EmployeeID = ?", te.EmployeeID)
            End If
            te.BillRate = RateOf(ldt_Emp, "EmpBillRate")
            Dim ls_FSID As String = TimeEntry.FirstValue(te.ProjectTable, "FSID")
            If ls_FSID <> "" Then
                Dim li_Best As Integer = 0
                For Each lo_Row As DataRow In TEData.Table(_cn, "SELECT ActivityID, EmployeeID, Rate FROM FeeScheduleDetail WHERE FSID = ? AND Rate IS NOT NULL", ls_FSID).Rows
                    Dim ls_AC As String = lo_Row("ActivityID") & "", ls_Emp As String = lo_Row("EmployeeID") & ""
                    If (ls_AC <> "" AndAlso Not ls_AC.Equals(te.ActivityID, StringComparison.OrdinalIgnoreCase)) OrElse
                       (ls_Emp <> "" AndAlso Not ls_Emp.Equals(te.EmployeeID, StringComparison.OrdinalIgnoreCase)) Then Continue For
                    Dim li_Fit As Integer = If(ls_AC <> "", 2, 0) + If(ls_Emp <> "", 1, 0)
                    If li_Fit > li_Best Then
                        li_Best = li_Fit
                        te.BillRate = CDec(lo_Row("Rate"))
                    End If
                Next
            End If
            te.CostRate = RateOf(ldt_Emp, "EmpCostRate")
            If te.IsOverTime AndAlso te.AllowOverTime Then
                Dim lb_Leave As Boolean = Array.IndexOf(New String() {"COMP", "VAC", "SICK", "HOL"}, te.ActivityID.ToUpper) >= 0
                If Not (lb_Leave AndAlso te.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL) AndAlso RateOf(ldt_Emp, "EmpOTRate") > 0 Then
                    te.BillRate = RateOf(ldt_Emp, "EmpOTRate")
                End If
            End If
        End Sub

        Private Shared Function RateOf(ByVal pTable As DataTable, ByVal pColumn As String) As Decimal
            If pTable Is Nothing OrElse pTable.Rows.Count = 0 OrElse Not pTable.Columns.Contains(pColumn) Then Return 0D
            Dim lo_Value As Object = pTable.Rows(0)(pColumn)
            If IsDBNull(lo_Value) OrElse Not IsNumeric(lo_Value) Then Return 0D
            Return CDec(lo_Value)
        End Function

    End Class

    ''' <summary>
    ''' Data access shared by the time, expense and billing screens: queries with ? parameters on a
    ''' connection, editable tables through an adapter and command builder, and inserts that write
    ''' only the columns the table has.
    ''' </summary>
    Friend Module TEData

        Friend Function Command(ByVal cn As OleDbConnection, ByVal pSql As String, ByVal pArgs() As Object) As OleDbCommand
            If cn.State <> ConnectionState.Open Then cn.Open()
            Dim lo_Cmd As New OleDbCommand(pSql, cn)
            For Each lo_Arg As Object In pArgs
                lo_Cmd.Parameters.AddWithValue("?", If(lo_Arg Is Nothing, DBNull.Value, lo_Arg))
            Next
            Return lo_Cmd
        End Function

        Friend Function Table(ByVal cn As OleDbConnection, ByVal pSql As String, ByVal ParamArray pArgs() As Object) As DataTable
            Dim lo_Table As New DataTable
            Using lo_Da As New OleDbDataAdapter(Command(cn, pSql, pArgs))
                lo_Da.Fill(lo_Table)
            End Using
            Return lo_Table
        End Function

        Friend Function Exec(ByVal cn As OleDbConnection, ByVal pSql As String, ByVal ParamArray pArgs() As Object) As Integer
            Return Command(cn, pSql, pArgs).ExecuteNonQuery()
        End Function

        Friend Function Scalar(ByVal cn As OleDbConnection, ByVal pSql As String, ByVal ParamArray pArgs() As Object) As Object
            Return Command(cn, pSql, pArgs).ExecuteScalar()
        End Function

        ''' <summary>An adapter whose command builder writes the table's changes back.</summary>
        Friend Function Adapter(ByVal cn As OleDbConnection, ByVal pSql As String, ByVal ParamArray pArgs() As Object) As OleDbDataAdapter
            Dim lo_Da As New OleDbDataAdapter(Command(cn, pSql, pArgs))
            Dim lo_Cb As New OleDbCommandBuilder(lo_Da)
            Return lo_Da
        End Function

        ''' <summary>Adds one row; values for columns the table lacks are left out.</summary>
        Friend Sub InsertRow(ByVal cn As OleDbConnection, ByVal pTable As String, ByVal pValues As IDictionary(Of String, Object))
            Dim lo_Da As OleDbDataAdapter = Adapter(cn, "SELECT * FROM " & pTable & " WHERE 1=2")
            Dim lo_Table As New DataTable
            lo_Da.Fill(lo_Table)
            Dim lo_Row As DataRow = lo_Table.NewRow
            For Each lo_Pair As KeyValuePair(Of String, Object) In pValues
                If lo_Table.Columns.Contains(lo_Pair.Key) Then lo_Row(lo_Pair.Key) = If(lo_Pair.Value, DBNull.Value)
            Next
            lo_Table.Rows.Add(lo_Row)
            lo_Da.Update(lo_Table)
        End Sub

        ''' <summary>
        ''' The first and last day of a named time frame ("Today", "This Week", "Last Week", "This
        ''' Month", "Last Month", "This Year", "All"); any other name keeps the given dates.
        ''' </summary>
        Friend Sub FrameDates(ByVal pFrame As String, ByRef pFrom As Date, ByRef pTo As Date)
            Dim ld_Today As Date = Date.Today
            Select Case pFrame
                Case "Today"
                    pFrom = ld_Today : pTo = ld_Today
                Case "This Week"
                    pFrom = ld_Today.AddDays(-CInt(ld_Today.DayOfWeek)) : pTo = pFrom.AddDays(6)
                Case "Last Week"
                    pFrom = ld_Today.AddDays(-CInt(ld_Today.DayOfWeek) - 7) : pTo = pFrom.AddDays(6)
                Case "This Month"
                    pFrom = New Date(ld_Today.Year, ld_Today.Month, 1) : pTo = pFrom.AddMonths(1).AddDays(-1)
                Case "Last Month"
                    pFrom = New Date(ld_Today.Year, ld_Today.Month, 1).AddMonths(-1) : pTo = pFrom.AddMonths(1).AddDays(-1)
                Case "This Year"
                    pFrom = New Date(ld_Today.Year, 1, 1) : pTo = New Date(ld_Today.Year, 12, 31)
                Case "All"
                    pFrom = New Date(1900, 1, 1) : pTo = New Date(2999, 12, 31)
            End Select
        End Sub

        ''' <summary>Shows a named time frame's dates in the two pickers; "All" and "Custom" leave them.</summary>
        Friend Sub ShowFrameDates(ByVal pFrame As String, ByVal pFrom As DateTimePicker, ByVal pTo As DateTimePicker)
            Dim ld_From As Date = pFrom.Value.Date, ld_To As Date = pTo.Value.Date
            FrameDates(pFrame, ld_From, ld_To)
            If ld_From.Year > 1900 Then pFrom.Value = ld_From
            If ld_To.Year < 2999 Then pTo.Value = ld_To
        End Sub

        ''' <summary>The leave activities whose time entries are time off (PTO) requests.</summary>
        Friend Const PTOActivitySql As String = "'COMP','VAC','SICK','HOL'"

        Friend ReadOnly TimeFrames As String() = {"Today", "This Week", "Last Week", "This Month", "Last Month", "This Year", "All", "Custom"}

        ''' <summary>Active employees; only the user when pSelfOnly.</summary>
        Friend Function EmployeeList(ByVal cn As OleDbConnection, Optional ByVal pSelfOnly As Boolean = False) As DataTable
            Dim ls_Sql As String = "SELECT EmployeeID, EmpLName, EmpFName, EmpTitle, IsSub FROM Employee WHERE Status = 'Active'"
            If pSelfOnly Then Return Table(cn, ls_Sql & " AND EmployeeID = ? ORDER BY EmployeeID", gs_UserID)
            Return Table(cn, ls_Sql & " ORDER BY EmployeeID")
        End Function

        ''' <summary>
        ''' Projects open for time and expense, with their fee schedule, budget and client (the
        ''' timer control lays out these columns).
        ''' </summary>
        Friend Function ProjectList(ByVal cn As OleDbConnection) As DataTable
            Dim lb_FSID As Boolean = Table(cn, "SELECT * FROM Project WHERE 1=2").Columns.Contains("FSID")
            Dim lo_List As DataTable = Table(cn, "SELECT Project.ProjectID, Project.ProjectName, " & If(lb_FSID, "Project.FSID, ", "") & "Project.BudgetID, Project.ClientID, Client.ClientLName " &
                "FROM Project LEFT JOIN Client ON Project.ClientID = Client.ClientID " &
                "WHERE Project.ProjectStatus IS NULL OR Project.ProjectStatus NOT IN ('Canceled','Completed','Inactive','Hold','Main') ORDER BY Project.ProjectID")
            If Not lb_FSID Then lo_List.Columns.Add("FSID", GetType(String)).SetOrdinal(2)
            Return lo_List
        End Function

        Friend Function ActivityList(ByVal cn As OleDbConnection) As DataTable
            Return Table(cn, "SELECT ActivityID, ActivityDescription, ActivityBillable FROM Activity WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY ActivityID")
        End Function

        Friend Function ExpenseList(ByVal cn As OleDbConnection) As DataTable
            Return Table(cn, "SELECT ExpID, ExpDescription FROM Expense WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY ExpID")
        End Function

        ''' <summary>Binds a combo to a list, showing and returning the key column.</summary>
        Friend Sub BindCombo(ByVal pCombo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal pList As DataTable, ByVal pKey As String)
            pCombo.DataSource = pList
            pCombo.ValueMember = pKey
            pCombo.DisplayMember = pKey
        End Sub

        ''' <summary>
        ''' Shows only the listed columns ("Key|Caption"), in that order, and hides the rest;
        ''' columns the data lacks are skipped.
        ''' </summary>
        Friend Sub ShowColumns(ByVal pBand As Infragistics.Win.UltraWinGrid.UltraGridBand, ByVal ParamArray pCols() As String)
            For li As Integer = 0 To pBand.Columns.Count - 1
                pBand.Columns(li).Hidden = True
            Next
            For li As Integer = 0 To pCols.Length - 1
                Dim ls_Part() As String = pCols(li).Split("|"c)
                If pBand.Columns.Exists(ls_Part(0)) Then
                    With pBand.Columns(ls_Part(0))
                        .Hidden = False
                        .Header.Caption = ls_Part(ls_Part.Length - 1)
                        .Header.VisiblePosition = li
                    End With
                End If
            Next
        End Sub

        ''' <summary>Shows ApprovalStatus as text: blank, Submitted (1), Approved (2), Rejected (4).</summary>
        Friend Sub ApprovalValueList(ByVal pLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout, ByVal pBand As Infragistics.Win.UltraWinGrid.UltraGridBand)
            If Not pBand.Columns.Exists("ApprovalStatus") Then Exit Sub
            If Not pLayout.ValueLists.Exists("Approval") Then
                Dim lo_List As Infragistics.Win.ValueList = pLayout.ValueLists.Add("Approval")
                lo_List.ValueListItems.Add(0).DisplayText = ""
                lo_List.ValueListItems.Add(1).DisplayText = "Submitted"
                lo_List.ValueListItems.Add(2).DisplayText = "Approved"
                lo_List.ValueListItems.Add(4).DisplayText = "Rejected"
            End If
            pBand.Columns("ApprovalStatus").ValueList = pLayout.ValueLists("Approval")
            pBand.Columns("ApprovalStatus").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        End Sub

        ''' <summary>Makes a column a drop-down of the keys of a list.</summary>
        Friend Sub KeyValueList(ByVal pLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout, ByVal pBand As Infragistics.Win.UltraWinGrid.UltraGridBand,
                                ByVal pColumn As String, ByVal pList As DataTable, ByVal pKey As String)
            If Not pBand.Columns.Exists(pColumn) OrElse pList Is Nothing Then Exit Sub
            Dim ls_Name As String = "lst" & pColumn
            If pLayout.ValueLists.Exists(ls_Name) Then pLayout.ValueLists.Remove(ls_Name)
            Dim lo_List As Infragistics.Win.ValueList = pLayout.ValueLists.Add(ls_Name)
            For Each lo_Row As DataRow In pList.Rows
                lo_List.ValueListItems.Add(lo_Row(pKey) & "").DisplayText = lo_Row(pKey) & ""
            Next
            pBand.Columns(pColumn).ValueList = lo_List
        End Sub

        ''' <summary>Sends a grid to a spreadsheet and opens it, as the main window's export does.</summary>
        Friend Sub ExportGrid(ByVal pGrid As Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim ls_Sheet As String = gp_SendToExcel(pGrid)
            If ls_Sheet <> "" Then gp_Navigate(frmMain.DefInstance, ls_Sheet)
        End Sub

        ''' <summary>The selected rows, or the active row when none is selected.</summary>
        Friend Function SelectedRows(ByVal pGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As List(Of Infragistics.Win.UltraWinGrid.UltraGridRow)
            Dim lo_Rows As New List(Of Infragistics.Win.UltraWinGrid.UltraGridRow)
            For li As Integer = 0 To pGrid.Selected.Rows.Count - 1
                lo_Rows.Add(pGrid.Selected.Rows(li))
            Next
            If lo_Rows.Count = 0 AndAlso pGrid.ActiveRow IsNot Nothing Then lo_Rows.Add(pGrid.ActiveRow)
            Return lo_Rows
        End Function

        ''' <summary>
        ''' Adds the WorkFlow step of a time entry (pTable TimeEntry: EntryType 8) or expense
        ''' (ExpenseLog: 7) as the navigators' approvals tree reads it: the newest step of a record
        ''' (LinkedRecordID, its key without braces) decides whether it awaits approval (action 1).
        ''' A submission goes to the employee's manager (EmpManager), else to SUPERVISOR; an approval
        ''' (2) or rejection (4) goes back to the employee. A step is always later than the last.
        ''' </summary>
        Friend Sub AddWorkFlow(ByVal cn As OleDbConnection, ByVal pTable As String, ByVal pID As Object, ByVal pEmployeeID As String, ByVal pAction As Integer)
            Dim lb_Time As Boolean = pTable.Equals("TimeEntry", StringComparison.OrdinalIgnoreCase)
            Dim ls_Type As String = If(lb_Time, "Time", "Expense")
            Dim ls_ID As String = Convert.ToString(pID).Trim("{"c, "}"c)
            Dim ls_SentTo As String = pEmployeeID
            If pAction = 1 Then
                ls_SentTo = Scalar(cn, "SELECT EmpManager FROM Employee WHERE EmployeeID = ?", pEmployeeID) & ""
                If ls_SentTo.Trim = "" Then ls_SentTo = "SUPERVISOR"
            End If
            Dim ld_Now As Date = Now
            Dim lo_Last As DataTable = Table(cn, "SELECT LastUpdated FROM WorkFlow WHERE LinkedRecordID = ? AND WorkFlowType = ? ORDER BY LastUpdated DESC", ls_ID, ls_Type)
            If lo_Last.Rows.Count > 0 AndAlso IsDate(lo_Last.Rows(0)(0)) AndAlso CDate(lo_Last.Rows(0)(0)) >= ld_Now Then ld_Now = CDate(lo_Last.Rows(0)(0)).AddSeconds(1)
            Exec(cn, "INSERT INTO WorkFlow (LinkedRecordID, EntryType, WorkFlowType, WorkFlowAction, SentTo, LastUpdated) VALUES (?, ?, ?, ?, ?, ?)",
                 ls_ID, If(lb_Time, 8, 7), ls_Type, pAction, ls_SentTo, ld_Now)
        End Sub

        ''' <summary>
        ''' Sets ApprovalStatus (and IsApproved) of the given entries of TimeEntry or ExpenseLog and
        ''' adds the WorkFlow step of each: submitted (1), approved (2) or rejected (4).
        ''' </summary>
        Friend Function SetApproval(ByVal cn As OleDbConnection, ByVal pTable As String, ByVal pKeyColumn As String, ByVal pIDs As IEnumerable(Of Object), ByVal pStatus As Integer) As Integer
            Dim li_Count As Integer = 0
            Dim lb_HasIsApproved As Boolean = Table(cn, "SELECT * FROM " & pTable & " WHERE 1=2").Columns.Contains("IsApproved")
            For Each lo_ID As Object In pIDs
                If lb_HasIsApproved Then
                    li_Count += Exec(cn, "UPDATE " & pTable & " SET ApprovalStatus = ?, IsApproved = ? WHERE " & pKeyColumn & " = ?", pStatus, If(pStatus = 2, -1, 0), lo_ID)
                Else
                    li_Count += Exec(cn, "UPDATE " & pTable & " SET ApprovalStatus = ? WHERE " & pKeyColumn & " = ?", pStatus, lo_ID)
                End If
                AddWorkFlow(cn, pTable, lo_ID, Scalar(cn, "SELECT EmployeeID FROM " & pTable & " WHERE " & pKeyColumn & " = ?", lo_ID) & "", pStatus)
            Next
            Return li_Count
        End Function

        ''' <summary>The charge of an expense: units times cost, plus the markup percent.</summary>
        Friend Function ExpenseCharge(ByVal pUnits As Object, ByVal pCost As Object, ByVal pMarkup As Object) As Decimal
            Dim ld_Units As Decimal = If(IsNumeric(pUnits), CDec(pUnits), 0D)
            Dim ld_Cost As Decimal = If(IsNumeric(pCost), CDec(pCost), 0D)
            Dim ld_Markup As Decimal = If(IsNumeric(pMarkup), CDec(pMarkup), 0D)
            Return Math.Round(ld_Units * ld_Cost * (1D + ld_Markup / 100D), 2)
        End Function

        ''' <summary>One more than the largest numeric value of a text key column (1 when none).</summary>
        Friend Function NextNumber(ByVal cn As OleDbConnection, ByVal pTable As String, ByVal pColumn As String) As String
            Dim ld_Max As Decimal = 0D
            For Each lo_Row As DataRow In Table(cn, "SELECT " & pColumn & " FROM " & pTable).Rows
                Dim ls_Value As String = lo_Row(0) & ""
                If ls_Value <> "" AndAlso ls_Value.Trim.All(AddressOf Char.IsDigit) AndAlso CDec(ls_Value) > ld_Max Then ld_Max = CDec(ls_Value)
            Next
            Return (ld_Max + 1D).ToString("0")
        End Function

        ''' <summary>The payment methods by name, as the payment screens list them.</summary>
        Friend Function PayMethodNames() As String()
            Dim ls_Check As String = gs_Company_CusLabels(21) & ""
            Return New String() {ls_Check, "Cash", "Credit Card", "EFT", "Money Order", "Other", "PayPal", "E-" & ls_Check.ToUpper, "Wire Transfer"}
        End Function

        ''' <summary>Payment method code of Payment.PayMethod for a method name of the payment dialog.</summary>
        Friend Function PayMethodCode(ByVal pMethod As String) As String
            Dim ls_Check As String = gs_Company_CusLabels(21) & ""
            Select Case pMethod
                Case ls_Check, "Check" : Return "1"
                Case "Cash" : Return "2"
                Case "Credit Card" : Return "7"
                Case "EFT" : Return "8"
                Case "Money Order" : Return "9"
                Case "PayPal" : Return "12"
                Case "E-" & ls_Check.ToUpper : Return "13"
                Case "Wire Transfer" : Return "14"
            End Select
            Return "5"
        End Function

        ''' <summary>
        ''' The invoices pWhere picks (rows of TransactionTable without a PayID, one per invoice
        ''' number) with their amount, what is paid on them (TransactionManInvPaidToday of the rows of
        ''' that number: each payment applied to it is a row with its PayID) and the balance owed.
        ''' </summary>
        Friend Function Invoices(ByVal cn As OleDbConnection, ByVal pWhere As String, ByVal ParamArray pArgs() As Object) As DataTable
            Dim lo_Inv As DataTable = Table(cn, "SELECT TransactionInvNum, MAX(InvoiceDate) AS InvoiceDate, MAX(ClientID) AS ClientID, MAX(ProjectID) AS ProjectID, " &
                "SUM(TransactionInvBillAmt) AS TransactionInvBillAmt, (SELECT SUM(p.TransactionManInvPaidToday) FROM TransactionTable p WHERE p.TransactionInvNum = TransactionTable.TransactionInvNum) AS PaidAmt " &
                "FROM TransactionTable WHERE PayID IS NULL AND (IsDraft = 0 OR IsDraft IS NULL) AND (" & pWhere & ") GROUP BY TransactionInvNum ORDER BY InvoiceDate, TransactionInvNum", pArgs)
            lo_Inv.Columns.Add("Paid", GetType(Decimal))
            lo_Inv.Columns.Add("Balance", GetType(Decimal))
            For Each lo_Row As DataRow In lo_Inv.Rows
                lo_Row("Paid") = If(IsNumeric(lo_Row("PaidAmt")), CDec(lo_Row("PaidAmt")), 0D)
                lo_Row("Balance") = If(IsNumeric(lo_Row("TransactionInvBillAmt")), CDec(lo_Row("TransactionInvBillAmt")), 0D) - CDec(lo_Row("Paid"))
            Next
            Return lo_Inv
        End Function

        ''' <summary>
        ''' Applies pAmount of payment pPayID to invoice pInvNum: a row of TransactionTable with the
        ''' invoice's number, client and project, the PayID and the amount (TransactionManInvPaidToday).
        ''' </summary>
        Friend Sub ApplyPayment(ByVal cn As OleDbConnection, ByVal pPayID As String, ByVal pInvNum As String, ByVal pAmount As Decimal, ByVal pDate As Date)
            Dim lo_Inv As DataTable = Table(cn, "SELECT ClientID, ProjectID, InvoiceDate FROM TransactionTable WHERE TransactionInvNum = ? AND PayID IS NULL", pInvNum)
            If lo_Inv.Rows.Count = 0 Then Exit Sub
            InsertRow(cn, "TransactionTable", New Dictionary(Of String, Object) From {
                {"TransactionID", Guid.NewGuid}, {"TransactionInvNum", pInvNum}, {"ClientID", lo_Inv.Rows(0)("ClientID")}, {"ProjectID", lo_Inv.Rows(0)("ProjectID")},
                {"InvoiceDate", lo_Inv.Rows(0)("InvoiceDate")}, {"TransactionDate", pDate}, {"PayID", pPayID}, {"TransactionInvBillAmt", 0D},
                {"TransactionManInvPaidToday", pAmount}, {"IsDraft", 0}, {"SubmittedBy", gs_UserID}, {"LastUpdated", Now}})
        End Sub

        ''' <summary>True when pValue is a key of the list.</summary>
        Friend Function InList(ByVal pList As DataTable, ByVal pKey As String, ByVal pValue As Object) As Boolean
            If pList Is Nothing OrElse pValue Is Nothing OrElse IsDBNull(pValue) Then Return False
            For Each lo_Row As DataRow In pList.Rows
                If String.Equals(lo_Row(pKey) & "", pValue & "", StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Time entry settings of the company, as the to-do conversion reads them.</summary>
        Friend Sub ApplyTimeCardSettings(ByVal te As TimeEntry)
            Dim ls_Value As String = gf_GetSettings("FRMTIMECARD", "TIMEINCR", "Number", "") & ""
            te.MinimumTimeIncrement = If(IsNumeric(ls_Value), CDec(ls_Value), 0.25D)
            ls_Value = gf_GetSettings("FRMTIMECARD", "B_HOURS_ONLY", "String", "0") & ""
            te.ApplyTimeIncrToBHrsOnly = IsNumeric(ls_Value) AndAlso CInt(ls_Value) <> 0
            ls_Value = gf_GetSettings("FRMTIMECARD", "EVALTEBILLABLEHRSONLY", "String", "") & ""
            te.EvaluateTEBillableOnly = CStr(ls_Value.Trim = "" OrElse (IsNumeric(ls_Value) AndAlso CInt(ls_Value) <> 0))
            ls_Value = gf_GetSettings("FRMTIMECARD", "IGNORE_OT", "String", "") & ""
            te.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = ls_Value.Trim <> "" AndAlso CBool(ls_Value)
            ls_Value = gf_GetSettings("FRMTIMECARDMEMO", "MEMOONINVOICES", "String", String.Empty) & ""
            te.ShowMemoOnInvoice = ls_Value.Trim = "" OrElse CBool(ls_Value)
            ls_Value = gf_GetSettings("FRMTIMECARDMEMO", "MEMOONJOURNAL", "String", String.Empty) & ""
            te.ShowMemoOnJournal = ls_Value.Trim <> "" AndAlso CBool(ls_Value)
        End Sub

        ''' <summary>
        ''' Builds a time entry for an employee, project and activity with the activity's accounts
        ''' and billable flag; the caller sets hours, dates and texts and calls InsertTimeEntry.
        ''' </summary>
        Friend Function NewTimeEntry(ByVal cn As OleDbConnection, ByVal pEmployeeID As String, ByVal pProjectID As String, ByVal pActivityID As String) As TimeEntry
            Dim te As New TimeEntry(cn, If(gs_DataProvider.ToUpper = "JET", DataBaseType.MSAccess, DataBaseType.SQL))
            te.EmployeeTable = Table(cn, "SELECT * FROM Employee WHERE EmployeeID = ?", pEmployeeID)
            te.ProjectTable = Table(cn, "SELECT * FROM Project WHERE ProjectID = ?", pProjectID)
            te.ActivityTable = Table(cn, "SELECT * FROM Activity WHERE ActivityID = ?", pActivityID)
            te.GeneralTimeEntry = New GeneralTimeEntry(cn)
            te.GetCorrectRates = New RatesForTimeEntry(cn)
            te.AllowOverTime = True
            If te.ActivityTable.Rows.Count > 0 Then
                Dim lo_Row As DataRow = te.ActivityTable.Rows(0)
                te.Billable = If(IsDBNull(lo_Row("ActivityBillable")), 0, CInt(lo_Row("ActivityBillable")))
                If te.ActivityTable.Columns.Contains("IncomeAccountID") Then te.IncomeAccountID = lo_Row("IncomeAccountID") & ""
                If te.ActivityTable.Columns.Contains("ExpenseAccountID") Then te.ExpenseAccountID = lo_Row("ExpenseAccountID") & ""
            End If
            ApplyTimeCardSettings(te)
            Return te
        End Function

    End Module

End Namespace
