Option Strict Off
Option Explicit On

''' <summary>
''' Recurring invoices (RecurringSchedules): the schedules of the user that are due (the main
''' window's daily check opens it so), or the schedules of one transaction. Processing a due
''' schedule copies its invoice (TransactionTable) dated today and moves the schedule on by its
''' interval (RecurInterval days).
''' </summary>
Partial Public Class frmRecurringSchedule
    Inherits System.Windows.Forms.Form

    Private ReadOnly fb_DueOnly As Boolean
    Private ReadOnly fg_TransactionID As Guid
    Private fo_Data As clsScreenData

    ''' <summary>
    ''' pbDueOnly: the user's due schedules; otherwise the schedules of pgTransactionID (a new one
    ''' takes piRecurOption when not -1 and psProjectID), pdAmount and psDescription naming the
    ''' invoice in the title.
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
                fo_Data = New clsScreenData("RecurringSchedules", "SELECT * FROM RecurringSchedules WHERE TransactionID=? ORDER BY StartDate", pgTransactionID)
                fo_Data.Defaults("TransactionID") = pgTransactionID
                fo_Data.Defaults("ProjectID") = psProjectID
                fo_Data.Defaults("EmployeeID") = gs_UserID
                fo_Data.Defaults("StartDate") = Today
                fo_Data.Defaults("ProcessCounter") = 0
                fo_Data.Defaults("isInActive") = 0
                If piRecurOption <> -1 Then fo_Data.Defaults("RecurOption") = piRecurOption
                Me.Text = "Recurring Schedule - " & psDescription & " " & pdAmount.ToString("N2")
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Me.Dispose()
        End Try
    End Sub

    Private Sub frmRecurringSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        fo_Data.gp_PrepareGrid(gridSchedules)
        TB.Tools("kProcess").SharedProps.Enabled = fb_DueOnly
        TB.Tools("kNew").SharedProps.Enabled = Not fb_DueOnly
    End Sub

    ''' <summary>Copies the invoice of each selected (or the active) schedule dated today and moves the schedule on.</summary>
    Private Sub lp_Process()
        Dim la As New List(Of DataRow)
        For Each lGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow In gridSchedules.Selected.Rows
            If fo_Data.ff_DataRow(lGridRow) IsNot Nothing Then la.Add(fo_Data.ff_DataRow(lGridRow))
        Next
        If la.Count = 0 AndAlso fo_Data.ff_DataRow(gridSchedules.ActiveRow) IsNot Nothing Then la.Add(fo_Data.ff_DataRow(gridSchedules.ActiveRow))
        If la.Count = 0 Then Exit Sub
        Try
            For Each lRow As DataRow In la
                If Not IsDBNull(lRow("TransactionID")) Then
                    Dim lo As New clsScreenData("TransactionTable", "SELECT * FROM TransactionTable WHERE TransactionID=?", lRow("TransactionID"))
                    If lo.Table.Rows.Count > 0 Then
                        Dim lNew As DataRow = lo.Table.NewRow
                        For Each lCol As DataColumn In lo.Table.Columns
                            If Array.IndexOf(lo.Table.PrimaryKey, lCol) < 0 Then lNew(lCol) = lo.Table.Rows(0)(lCol)
                        Next
                        For Each ls As String In New String() {"TransactionDate", "InvoiceDate"}
                            If lo.Table.Columns.Contains(ls) Then lNew(ls) = Today
                        Next
                        lo.Table.Rows.Add(lNew)
                        If Not lo.Save(Nothing) Then Exit Sub
                    End If
                End If
                Dim li As Integer = If(lRow.Table.Columns.Contains("RecurInterval") AndAlso Not IsDBNull(lRow("RecurInterval")), CInt(lRow("RecurInterval")), 0)
                ' Without an interval the schedule is done for today and due again tomorrow.
                If li <= 0 Then li = DateDiff(DateInterval.Day, CDate(lRow("StartDate")), Today) - CInt(lRow("ProcessCounter")) + 1
                lRow("ProcessCounter") = CInt(lRow("ProcessCounter")) + li
            Next
            If fo_Data.Save(gridSchedules) Then gp_ShowConfirmMessage(la.Count & " recurring schedule(s) processed.", False, True)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kProcess"
                lp_Process()
            Case "kNew"
                fo_Data.AddLine(gridSchedules)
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
