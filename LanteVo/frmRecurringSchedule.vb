Option Strict Off
Option Explicit On

''' <summary>
''' Recurring schedules (RecurringSchedules) of invoices, retainers and projects: the schedules of
''' the user that are due (the main window's daily check opens it so), or the schedule of one
''' invoice or retainer (its TransactionID), or the schedules of one project. A schedule is next
''' due ProcessCounter days after its StartDate; processing a due one makes the next invoice (a
''' copy of the invoice dated today, under the next invoice number, with its lines) or retainer
''' (a copy dated today), or for a project opens the manual invoice on it, and moves the
''' schedule on by its interval (RecurInterval: days, or months when negative).
''' </summary>
Partial Public Class frmRecurringSchedule
    Inherits System.Windows.Forms.Form

    Private ReadOnly fb_DueOnly As Boolean
    Private ReadOnly fg_TransactionID As Guid
    Private fo_Data As clsScreenData

    ''' <summary>
    ''' pbDueOnly: the user's due schedules; otherwise the schedule of pgTransactionID (a new one
    ''' takes piRecurOption when not -1 and psProjectID), or with an empty pgTransactionID the
    ''' schedules of project psProjectID; pdAmount and psDescription name the record in the title.
    ''' </summary>
    Public Sub New(ByVal pbDueOnly As Boolean, ByVal piRecurOption As Integer, ByVal pgTransactionID As Guid, ByVal psProjectID As String, ByVal pdAmount As Decimal, ByVal psDescription As String)
        MyBase.New()
        InitializeComponent()
        fb_DueOnly = pbDueOnly
        fg_TransactionID = pgTransactionID
        Try
            If pbDueOnly Then
                fo_Data = New clsScreenData("RecurringSchedules", "SELECT * FROM RecurringSchedules WHERE EmployeeID=? AND isInActive=0 AND ProcessCounter>=0 " & _
                    "AND (StartDate+ProcessCounter)<=Now() " & _
                    "AND (RecurOption=1 OR (RecurOption=2 AND (StartDate+ProcessCounter)<=RecurValue) OR (RecurOption=3 AND ProcessCounter<RecurValue)) " & _
                    "AND (ProjectID IN (SELECT ProjectID FROM Project WHERE ProjectStatus='Active') " & _
                    "OR TransactionID IN (SELECT TransactionTable.TransactionID FROM TransactionTable INNER JOIN Project ON TransactionTable.ProjectID=Project.ProjectID WHERE Project.ProjectStatus='Active') " & _
                    "OR TransactionID IN (SELECT RetainerHistory.TransactionID FROM RetainerHistory INNER JOIN Project ON RetainerHistory.ProjectID=Project.ProjectID WHERE Project.ProjectStatus='Active')) " & _
                    "ORDER BY StartDate", gs_UserID)
                Me.Text = "Recurring Schedules Due"
                ' Nothing due: the caller sees the screen disposed and shows nothing.
                If fo_Data.Table.Rows.Count = 0 Then Me.Dispose()
            Else
                If pgTransactionID = Guid.Empty Then
                    fo_Data = New clsScreenData("RecurringSchedules", "SELECT * FROM RecurringSchedules WHERE ProjectID=? ORDER BY StartDate", psProjectID)
                Else
                    fo_Data = New clsScreenData("RecurringSchedules", "SELECT * FROM RecurringSchedules WHERE TransactionID=? ORDER BY StartDate", pgTransactionID)
                    fo_Data.Defaults("TransactionID") = pgTransactionID
                End If
                fo_Data.Defaults("ProjectID") = psProjectID
                fo_Data.Defaults("EmployeeID") = gs_UserID
                ' An invoice or retainer is itself the first time: its schedule starts a month on.
                fo_Data.Defaults("StartDate") = If(pgTransactionID = Guid.Empty, Today, Today.AddMonths(1))
                fo_Data.Defaults("ProcessCounter") = 0
                fo_Data.Defaults("isInActive") = 0
                fo_Data.Defaults("RecurOption") = If(piRecurOption <> -1, piRecurOption, 1)
                fo_Data.Defaults("RecurInterval") = -1
                Me.Text = "Recurring Schedule - " & psDescription & If(pdAmount <> 0D, " " & pdAmount.ToString("N2"), "")
            End If
            fo_Data.Table.Columns.Add("Schedule", GetType(String))
            fo_Data.Table.Columns.Add("NextDue", GetType(Date))
            fo_Data.Table.Columns.Add("EndDate", GetType(Date))
            fo_Data.Table.Columns.Add("EndDays", GetType(Integer))
            lp_Derive()
            AddHandler fo_Data.Table.ColumnChanged, AddressOf lp_ColumnChanged
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Me.Dispose()
        End Try
    End Sub

    Private Sub frmRecurringSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        fo_Data.gp_PrepareGrid(gridSchedules)
        TB.Tools("kProcess").SharedProps.Enabled = fb_DueOnly
        TB.Tools("kNew").SharedProps.Enabled = Not fb_DueOnly AndAlso fg_TransactionID = Guid.Empty
        With gridSchedules.DisplayLayout
            LanteVo.BQTimeEntry.TEData.ShowColumns(.Bands(0), "ProjectID|" & gs_Project_CusLabels(0), "Schedule|Makes", "StartDate|Start", "RecurInterval|Every", "RecurOption|Ends",
                "EndDate|End Date", "EndDays|End After (days)", "NextDue|Next Due", "isInActive|Inactive")
            .Bands(0).Columns("RecurInterval").ValueList = ff_List(.ValueLists, "Every", 1, "Day", 7, "Week", 14, "Two Weeks", -1, "Month", -3, "Quarter", -12, "Year")
            .Bands(0).Columns("RecurOption").ValueList = ff_List(.ValueLists, "Ends", 1, "Never", 2, "On Date", 3, "After Days")
            .Bands(0).Columns("isInActive").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            .Bands(0).Columns("NextDue").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("Schedule").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("ProjectID").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        End With
        ' An invoice or retainer has one schedule: it starts filled in (monthly), to be saved as it is or changed.
        If Not fb_DueOnly AndAlso fg_TransactionID <> Guid.Empty AndAlso fo_Data.Table.Rows.Count = 0 Then
            fo_Data.AddLine(gridSchedules)
            lp_Derive()
        End If
    End Sub

    Private Shared Function ff_List(ByVal pLists As Infragistics.Win.ValueListsCollection, ByVal psName As String, ByVal ParamArray pa_Items() As Object) As Infragistics.Win.ValueList
        If pLists.Exists(psName) Then Return pLists(psName)
        Dim lo_List As Infragistics.Win.ValueList = pLists.Add(psName)
        For i As Integer = 0 To pa_Items.Length - 2 Step 2
            lo_List.ValueListItems.Add(pa_Items(i), CStr(pa_Items(i + 1)))
        Next
        Return lo_List
    End Function

    ''' <summary>What each schedule makes, its Next Due (StartDate + ProcessCounter) and End Date (RecurValue of an "on date" schedule).</summary>
    Private Sub lp_Derive()
        For Each lRow As DataRow In fo_Data.Table.Rows
            If lRow.RowState = DataRowState.Deleted Then Continue For
            Dim lb_Unchanged As Boolean = lRow.RowState = DataRowState.Unchanged
            Dim ldt As DataTable = clsScreenData.gf_Query("SELECT 'Invoice ' + TransactionInvNum, TransactionInvBillAmt FROM TransactionTable WHERE TransactionID=? UNION ALL " &
                "SELECT 'Retainer ' + ClientID, RetainerAmt FROM RetainerHistory WHERE TransactionID=?", lRow("TransactionID"), lRow("TransactionID"))
            lRow("Schedule") = If(ldt.Rows.Count = 0, "Manual Invoice", ldt.Rows(0)(0) & " " & CDec(Val(ldt.Rows(0)(1) & "")).ToString("N2"))
            lRow("NextDue") = If(IsDBNull(lRow("StartDate")), CObj(DBNull.Value), CDate(lRow("StartDate")).AddDays(Val(lRow("ProcessCounter") & "")))
            lRow("EndDate") = If(Val(lRow("RecurOption") & "") = 2 AndAlso Not IsDBNull(lRow("RecurValue")), CObj(Date.FromOADate(CDbl(lRow("RecurValue")))), DBNull.Value)
            lRow("EndDays") = If(Val(lRow("RecurOption") & "") = 3 AndAlso Not IsDBNull(lRow("RecurValue")), lRow("RecurValue"), DBNull.Value)
            If lb_Unchanged Then lRow.AcceptChanges()
        Next
    End Sub

    ''' <summary>
    ''' An end date or a number of days typed in is kept as the schedule's RecurValue, ending it on
    ''' that date (RecurOption 2) or that many days after its start (3); a new start moves the next
    ''' due date.
    ''' </summary>
    Private Sub lp_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        If IsDBNull(e.ProposedValue) Then Exit Sub
        Select Case e.Column.ColumnName
            Case "StartDate"
                e.Row("NextDue") = CDate(e.ProposedValue).AddDays(Val(e.Row("ProcessCounter") & ""))
            Case "EndDate"
                e.Row("RecurValue") = CDate(e.ProposedValue).Date.ToOADate
                e.Row("RecurOption") = 2
                e.Row("EndDays") = DBNull.Value
            Case "EndDays"
                e.Row("RecurValue") = e.ProposedValue
                e.Row("RecurOption") = 3
                e.Row("EndDate") = DBNull.Value
        End Select
    End Sub

    ''' <summary>The day after psDue on which a schedule starting on pdStart with the interval comes due again.</summary>
    Friend Shared Function gf_NextDue(ByVal pdStart As Date, ByVal pdDue As Date, ByVal piInterval As Integer) As Date
        ' Without an interval the schedule is done for the day and due again the next.
        If piInterval = 0 Then Return pdDue.AddDays(1)
        If piInterval > 0 Then Return pdDue.AddDays(piInterval)
        ' Months are counted from the start, so a schedule on the 31st comes back on each month's last day.
        Dim li As Integer = -piInterval
        Do While pdStart.AddMonths(li) <= pdDue
            li -= piInterval
        Loop
        Return pdStart.AddMonths(li)
    End Function

    ''' <summary>Processes each selected (or the active) schedule and moves it on.</summary>
    Private Sub lp_Process()
        Dim la As New List(Of DataRow)
        For Each lGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow In gridSchedules.Selected.Rows
            If fo_Data.ff_DataRow(lGridRow) IsNot Nothing Then la.Add(fo_Data.ff_DataRow(lGridRow))
        Next
        If la.Count = 0 AndAlso fo_Data.ff_DataRow(gridSchedules.ActiveRow) IsNot Nothing Then la.Add(fo_Data.ff_DataRow(gridSchedules.ActiveRow))
        If la.Count = 0 Then Exit Sub
        Try
            Dim ls_Done As String = ""
            For Each lRow As DataRow In la
                ls_Done &= If(ls_Done = "", ": ", ", ") & lp_ProcessOne(lRow)
                Dim ld_Start As Date = CDate(lRow("StartDate")).Date
                Dim ld_Due As Date = ld_Start.AddDays(CInt(lRow("ProcessCounter")))
                Dim li As Integer = If(IsDBNull(lRow("RecurInterval")), 0, CInt(lRow("RecurInterval")))
                lRow("ProcessCounter") = CInt((gf_NextDue(ld_Start, ld_Due, li) - ld_Start).TotalDays)
            Next
            lp_Derive()
            If fo_Data.Save(gridSchedules) Then gp_ShowConfirmMessage(la.Count & " recurring schedule(s) processed" & ls_Done, False, True)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Makes what one schedule stands for: the next invoice, the next retainer, or for a project the
    ''' manual invoice on it. Returns what was made.
    ''' </summary>
    Private Function lp_ProcessOne(ByVal pRow As DataRow) As String
        Dim lo_Inv As New clsScreenData("TransactionTable", "SELECT * FROM TransactionTable WHERE TransactionID=?", pRow("TransactionID"))
        If lo_Inv.Table.Rows.Count > 0 Then
            Dim ls_Num As String = LanteVo.BQTimeEntry.TEData.NextNumber(cnGlobal, "TransactionTable", "TransactionInvNum")
            Dim lNew As DataRow = ff_Copy(lo_Inv.Table)
            lNew("TransactionInvNum") = ls_Num
            lNew("TransactionDate") = Today
            lNew("InvoiceDate") = Today
            ' The payment taken with the first invoice and its link to the accounting program stay with it.
            lNew("PayID") = DBNull.Value
            lNew("PTLinkID") = DBNull.Value
            lNew("TransactionManInvPaidToday") = 0D
            lNew("SubmittedBy") = gs_UserID
            lNew("LastUpdated") = Now
            If Not lo_Inv.Save(Nothing) Then Throw New ApplicationException("Invoice " & ls_Num & " could not be saved.")
            Dim lo_Lines As New clsScreenData("ManInvDetail", "SELECT * FROM ManInvDetail WHERE TransactionID=?", pRow("TransactionID"))
            For Each lLine As DataRow In lo_Lines.Table.Select()
                LanteVo.BQTimeEntry.TEData.InsertRow(cnGlobal, "ManInvDetail", lLine.Table.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName, Function(c) If(c.ColumnName = "TransactionID", lNew("TransactionID"), lLine(c))))
            Next
            Return "Invoice " & ls_Num
        End If
        Dim lo_Ret As New clsScreenData("RetainerHistory", "SELECT * FROM RetainerHistory WHERE TransactionID=?", pRow("TransactionID"))
        If lo_Ret.Table.Rows.Count > 0 Then
            Dim lNew As DataRow = ff_Copy(lo_Ret.Table)
            lNew("RetainerDate") = Today
            ' The copy is a retainer of its own, not the one the schedule belongs to.
            lNew("TransactionID") = DBNull.Value
            If Not lo_Ret.Save(Nothing) Then Throw New ApplicationException("The retainer could not be saved.")
            Return "Retainer " & lNew("ClientID") & " " & CDec(Val(lNew("RetainerAmt") & "")).ToString("N2")
        End If
        ' A project's own schedule: its invoice is made in the manual invoice.
        frmMain.DefInstance.fp_AssignParent(frmManInv.DefInstance)
        frmManInv.DefInstance.Show()
        frmManInv.DefInstance.fp_ForProject(pRow("ProjectID") & "")
        frmManInv.DefInstance.BringToFront()
        Return "Manual Invoice of " & pRow("ProjectID")
    End Function

    ''' <summary>Adds a copy of the table's first row under a new key.</summary>
    Private Shared Function ff_Copy(ByVal pTable As DataTable) As DataRow
        Dim lNew As DataRow = pTable.NewRow
        For Each lCol As DataColumn In pTable.Columns
            If Array.IndexOf(pTable.PrimaryKey, lCol) < 0 Then lNew(lCol) = pTable.Rows(0)(lCol)
        Next
        pTable.Rows.Add(lNew)
        Return lNew
    End Function

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kProcess"
                lp_Process()
            Case "kNew"
                fo_Data.AddLine(gridSchedules)
                lp_Derive()
            Case "kSave"
                fo_Data.Save(gridSchedules)
            Case "kDelete"
                fo_Data.DeleteSelected(gridSchedules, "schedules")
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmRecurringSchedule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridSchedules) Then e.Cancel = True
    End Sub

End Class
