Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmNavRole
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        fs_LoadPath = gf_NavigatorPath()
        ' Mono draws no text in a link label lower than its font: the links size to their text.
        For Each lo_Link As LinkLabel In New LinkLabel() {lnk1, lnk2, lnk3, lnk4, lnk5, lnk6, lnk7, lnk8, lnk9, lnk10, lnk11, lnk12}
            lo_Link.AutoSize = True
        Next
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Fills the workflow panel: the approvals tree, the messages grid and the reminders. On
    ''' t_FillTreeNode, started by New, it waits until Load has finished and then runs again on the
    ''' form's thread (fp_CallFillDate), where the controls are filled. Mono may raise Load before
    ''' it records the form's thread; until then Invoke would run here again, so it waits for
    ''' InvokeRequired.
    ''' </summary>
    Friend Sub fp_FillData()
        If Thread.CurrentThread Is t_FillTreeNode Then
            Do While (fb_FormLoading OrElse Not IsHandleCreated OrElse Not InvokeRequired) AndAlso Not IsDisposed
                Thread.Sleep(100)
            Loop
            Try
                If Not IsDisposed Then fp_CallFillDate()
            Catch ex As Exception
                ' The navigator was closed meanwhile.
            End Try
            Exit Sub
        End If

        Try
            ' As in frmNavCompany: with 30000 or more submitted time entries the tree is filled
            ' only when asked for (lblTERefresh).
            If gs_DataProvider = "JET" AndAlso Val(gf_ExecuteQueryScalar("SELECT COUNT(*) FROM Timeentry WHERE ApprovalStatus=1 or ApprovalStatus=3;", cnGlobal, True)) >= 30000 Then
                lblTERefresh.Visible = True
            Else
                fp_FillTreeNode()
            End If
        Catch ex As Exception
        End Try
        Try
            fp_FillMessages()
        Catch ex As Exception
        End Try
        ' The user's reminders are shown in the Reminders group, as the reminders screen has them.
        If objReminder Is Nothing AndAlso gvi_NumOfPaidUsers > 1 AndAlso _
           clsScreenData.gf_Allowed(gi_ReminderSec, 0) AndAlso clsScreenData.gf_Allowed(gi_MainSec, 34) Then
            objReminder = New frmReminder With {.TopLevel = False, .FormBorderStyle = Windows.Forms.FormBorderStyle.None, .Dock = DockStyle.Fill}
            UltraExpandableGroupBoxPanel3.Controls.Add(objReminder)
            ' The screen loads the reminders once shown in the open group, which stays open when
            ' there are any.
            GrpRemainders.Expanded = True
            objReminder.Show()
            GrpRemainders.Expanded = objReminder.gridReminder.Rows.Count > 0
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the approvals tree as frmNavCompany.fp_FillTreeNode does, with the same node keys
    ''' and texts: "Submitted Time", "Submitted Expenses" and "Submitted Invoices" whose newest
    ''' workflow step is a submission (action 1 or 3) sent to the user (to anyone for SUPERVISOR),
    ''' grouped by employee, or by project when chkViewbyProject is checked.
    ''' </summary>
    Friend Sub fp_FillTreeNode()
        Cursor.Current = Cursors.WaitCursor
        Dim lb_ByProject As Boolean = chkViewbyProject.Checked
        TN1.Nodes.Clear()
        For Each ls_Type As String In New String() {"TE", "EL", "IR"}
            Dim ldt As DataTable = fp_Submitted(ls_Type, lb_ByProject)
            If ldt.Rows.Count = 0 Then Continue For
            Dim lo_Head As UltraTreeNode = TN1.Nodes.Add(ls_Type, If(ls_Type = "TE", "Submitted Time", If(ls_Type = "EL", "Submitted Expenses", "Submitted Invoices")))
            lo_Head.Override.NodeAppearance.ForeColor = Color.Navy
            Dim lo_Group As UltraTreeNode = Nothing
            Dim ls_Group As String = Nothing
            For Each lo_Row As DataRow In ldt.Rows
                Dim ls_Emp As String = lo_Row("EmployeeID") & ""
                Dim ls_Proj As String = lo_Row("ProjectID") & ""
                Dim ls_Name As String = lo_Row("EmpFName") & " " & lo_Row("EmpLName")
                Dim ls_Amount As String
                Select Case ls_Type
                    Case "TE" : ls_Amount = lo_Row("Amount") & ""
                    Case "EL" : ls_Amount = FormatCurrency(lo_Row("Amount"), 2)
                    Case Else : ls_Amount = lo_Row("InvNum") & ""
                End Select
                If If(lb_ByProject, ls_Proj, ls_Emp) <> ls_Group Then
                    ls_Group = If(lb_ByProject, ls_Proj, ls_Emp)
                    lo_Group = lo_Head.Nodes.Add(ls_Group & Chr(246) & ls_Type, _
                        If(Not lb_ByProject, ls_Name, If(ls_Type = "IR", ls_Proj, "[" & ls_Proj & "] " & lo_Row("ProjectName"))))
                End If
                Dim ls_Key As String = If(lb_ByProject, ls_Emp & Chr(246) & ls_Proj, ls_Proj & Chr(246) & ls_Emp) _
                    & Chr(246) & lo_Row("MinDate") & "" & Chr(246) & lo_Row("MaxDate") & "" & Chr(246) _
                    & If(ls_Type = "IR", "IR," & ls_Amount & Chr(246) & "[Billing]", ls_Type)
                lo_Group.Nodes.Add(ls_Key, If(lb_ByProject, ls_Name, If(ls_Type = "IR", ls_Proj, lo_Row("ProjectName") & "")) & " [" & ls_Amount & "]")
            Next
            lo_Head.Expanded = True
        Next
        TN1.Visible = TN1.Nodes.Count > 0
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The submitted time ("TE", of the last six months), expenses ("EL") or unpaid invoices
    ''' ("IR", invoiced in the last six months) of fp_FillTreeNode, one row per employee (for
    ''' invoices the submitter) and project (and invoice), ordered for the grouping: EmployeeID,
    ''' ProjectID, EmpFName, EmpLName, ProjectName, Amount (hours, charge) or InvNum, MinDate, MaxDate.
    ''' </summary>
    Private Function fp_Submitted(ByVal psType As String, ByVal pbByProject As Boolean) As DataTable
        Dim lb_All As Boolean = gs_UserID.ToUpper = "SUPERVISOR"
        Dim ls_WF As String = "(SELECT DISTINCT WorkFlow.LinkedRecordID FROM WorkFlow INNER JOIN" & _
            " (SELECT WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType, Max(WorkFlow.LastUpdated) AS MaxOfLastUpdated FROM WorkFlow GROUP BY WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType) LastWFItems" & _
            " ON (WorkFlow.LinkedRecordID = LastWFItems.LinkedRecordID AND WorkFlow.WorkFlowType = LastWFItems.WorkFlowType AND WorkFlow.LastUpdated = LastWFItems.MaxofLastUpdated)" & _
            " WHERE (WorkFlow.EntryType = ?) AND (WorkFlow.WorkFlowAction=1 OR WorkFlow.WorkFlowAction=3)" & If(lb_All, "", " AND (WorkFlow.SentTo = ?)") & ") WorkFlow"
        Dim ls_LinkedID As String = If(gs_DataProvider.ToUpper = "SQL", "WorkFlow.LinkedRecordID", "('{' + WorkFlow.LinkedRecordID + '}')")
        Dim ls_Table As String, ls_EmpCol As String = "EmployeeID", ls_SQL As String
        Select Case psType
            Case "TE"
                ls_Table = "TimeEntry"
                ls_SQL = "SELECT TimeEntry.EmployeeID, TimeEntry.ProjectID, Max(Employee.EmpFName) AS EmpFName, Max(Employee.EmpLName) AS EmpLName, Max(TimeEntry.ProjectName) AS ProjectName," & _
                    " Sum(TimeEntry.TEHours) AS Amount, Min(TimeEntry.TEDate) AS MinDate, Max(TimeEntry.TEDate) AS MaxDate" & _
                    " FROM (TimeEntry INNER JOIN " & ls_WF & " ON TimeEntry.TEID=" & ls_LinkedID & ")" & _
                    " INNER JOIN Employee ON TimeEntry.EmployeeID = Employee.EmployeeID WHERE (TimeEntry.TEDate > ?)"
            Case "EL"
                ls_Table = "Expenselog"
                ls_SQL = "SELECT Expenselog.EmployeeID, Expenselog.ProjectID, Max(Employee.EmpFName) AS EmpFName, Max(Employee.EmpLName) AS EmpLName, Max(Project.ProjectName) AS ProjectName," & _
                    " Sum(Expenselog.ELChgAmt) AS Amount, Min(Expenselog.ELDate) AS MinDate, Max(Expenselog.ELDate) AS MaxDate" & _
                    " FROM ((Expenselog INNER JOIN " & ls_WF & " ON Expenselog.ELID=" & ls_LinkedID & ")" & _
                    " INNER JOIN Employee ON Expenselog.EmployeeID = Employee.EmployeeID) INNER JOIN Project ON Expenselog.ProjectID = Project.ProjectID"
            Case Else
                ls_Table = "TransactionTable"
                ls_EmpCol = "SubmittedBy"
                ls_SQL = "SELECT TransactionTable.SubmittedBy AS EmployeeID, TransactionTable.ProjectID, TransactionTable.SubmittedBy AS EmpFName, '' AS EmpLName," & _
                    " TransactionTable.TransactionInvNum AS InvNum, Min(TransactionTable.TransactionDate) AS MinDate, Max(TransactionTable.TransactionDate) AS MaxDate" & _
                    " FROM TransactionTable INNER JOIN " & ls_WF & " ON TransactionTable.TransactionInvNum=WorkFlow.LinkedRecordID" & _
                    " WHERE (PayID IS NULL AND (TransactionTable.InvoiceDate > ?))"
        End Select
        Dim ls_Cols As String = If(pbByProject, ls_Table & ".ProjectID, " & ls_Table & "." & ls_EmpCol, ls_Table & "." & ls_EmpCol & ", " & ls_Table & ".ProjectID") _
            & If(psType = "IR", ", TransactionTable.TransactionInvNum", "")
        ls_SQL = ls_SQL & " GROUP BY " & ls_Cols & " ORDER BY " & ls_Cols

        Dim ldt As New DataTable
        Using lda As New OleDbDataAdapter(ls_SQL, gf_Connection(cnGlobal))
            lda.SelectCommand.Parameters.AddWithValue("?", If(psType = "TE", 8, If(psType = "EL", 7, 9)))
            If Not lb_All Then lda.SelectCommand.Parameters.AddWithValue("?", gs_UserID)
            If psType <> "EL" Then lda.SelectCommand.Parameters.AddWithValue("?", DateAdd(DateInterval.Month, -6, Now))
            lda.Fill(ldt)
        End Using
        Return ldt
    End Function

    ''' <summary>Lists the messages sent to the user (Messages, gp_SendBQMessage), newest first.</summary>
    Private Sub fp_FillMessages()
        Dim ldt As New DataTable
        Using lda As New OleDbDataAdapter("SELECT MessageID, SentFrom, MessageText, SentOn FROM Messages WHERE SentTo = ? ORDER BY SentOn DESC", gf_Connection(cnGlobal))
            lda.SelectCommand.Parameters.AddWithValue("?", gs_UserID)
            lda.Fill(ldt)
        End Using
        gridMessage.DataSource = ldt
        GrpMessages.Expanded = ldt.Rows.Count > 0
    End Sub

    ''' <summary>
    ''' Greys the tiles the user may not open, as frmNavCompany.fp_SetSecurity does: each tile's
    ''' screen by its gi_MainSec index (the indexes frmNavCompany and the security screen use).
    ''' </summary>
    Private Sub fp_SetSecurity()
        ' A missing grey image skips only that tile.
        On Error Resume Next
        If gb_SecurityOn = False Then Exit Sub
        Dim lo_Img() As Panel = {Img1, Img2, Img3, Img4, Img5, Img6}
        Dim lo_Lbl() As Label = {lbl1, lbl2, lbl3, lbl4, lbl5, lbl6}
        Dim ls_Tag() As String = {fs_Img1_Tag, fs_Img2_Tag, fs_Img3_Tag, fs_Img4_Tag, fs_Img5_Tag, fs_Img6_Tag}
        Dim ls_Off() As String = {fs_Img1_Off, fs_Img2_Off, fs_Img3_Off, fs_Img4_Off, fs_Img5_Off, fs_Img6_Off}
        Dim li_Sec As Integer
        For li As Integer = 0 To 5
            Select Case ls_Tag(li)
                Case "mnuViewActivity" : li_Sec = 1
                Case "mnuBillingReview", "mnuBillingManInv", "mnuRetainerH" : li_Sec = 4
                Case "mnuViewClient" : li_Sec = 6
                Case "frmNavCompany" : li_Sec = 7
                Case "mnuViewEmployee" : li_Sec = 9
                Case "mnuProjectsExpense" : li_Sec = 10
                Case "mnuViewFee" : li_Sec = 11
                Case "mnuBillingInvoiceReview" : li_Sec = 13
                Case "mnuBillingApply" : li_Sec = 14
                Case "mnuProjectsReview" : li_Sec = 16
                Case "mnuSheetView", "kSimpleTC" : li_Sec = 30
                Case "mnuViewTimer" : li_Sec = 31
                Case "kChartOfAccount" : li_Sec = 45
                Case "kMakeDeposits" : li_Sec = 57
                Case Else : li_Sec = -1
            End Select
            If li_Sec >= 0 AndAlso gi_MainSec(li_Sec) = 0 Then
                lo_Img(li).Enabled = False
                lo_Lbl(li).Enabled = False
                lo_Img(li).BackgroundImage = Image.FromFile(fs_LoadPath & ls_Off(li))
            End If
        Next
    End Sub

    ''' <summary>Opens the submitted item double-clicked in the approvals tree.</summary>
    Private Sub TN1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TN1.DoubleClick
        NavigatorTree_DoubleClick(sender, e, chkViewbyProject.Checked)
    End Sub

    Private Sub chkViewbyProject_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewbyProject.CheckedChanged
        Cursor.Current = Cursors.WaitCursor
        fp_FillTreeNode()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>Opens the messages screen at the message double-clicked.</summary>
    Private Sub gridMessage_DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles gridMessage.DoubleClickRow
        If e.Row Is Nothing Then Exit Sub
        Dim lo_ID As Object = e.Row.Cells("MessageID").Value
        fp_ShowForm("kMessages")
        ' A messages screen already open reads the messages again once activated: that is done
        ' first, so that the row set below stays.
        frmMessage.DefInstance.frmMessage_Activated(Nothing, EventArgs.Empty)
        For Each lo_Row As UltraGridRow In frmMessage.DefInstance.gridMessage.Rows
            If Object.Equals(lo_Row.Cells("MessageID").Value, lo_ID) Then
                frmMessage.DefInstance.gridMessage.ActiveRow = lo_Row
                Exit For
            End If
        Next
    End Sub

    Private Sub gridMessage_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridMessage.InitializeLayout
        With e.Layout.Bands(0)
            .Columns("MessageID").Hidden = True
            .Columns("SentFrom").Header.Caption = "From"
            .Columns("MessageText").Header.Caption = "Message"
            .Columns("SentOn").Header.Caption = "Sent"
        End With
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.CellClickAction = CellClickAction.RowSelect
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    ''' <summary>The banner links to the VelroVio home page, as the home page link of the default role.</summary>
    Private Sub pnlNavRoleBanner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNavRoleBanner.Click
        gp_RunProcess("http://www.vendor.example")
    End Sub

    ''' <summary>Hover glow of the banner, as the tiles have; PnlMain_MouseMove restores it.</summary>
    Private Sub pnlNavRoleBanner_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlNavRoleBanner.MouseMove
        If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(pnlNavRoleBanner, fs_LoadPath & "\NavBanner_Glow.png")
            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
        fb_GlowOn = True
    End Sub

End Class
