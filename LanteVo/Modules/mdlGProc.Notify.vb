' Sends e-mail through an SMTP server or into a pickup folder, keeps messages between users in the
' Messages table, turns events into such messages, opens the notification chooser and counts its
' members, and compares booked hours with budgeted units. gp_SendNotification builds one text and
' passes it to gp_SendBQMessage once for each user, with the action LOGS_IN. gp_CheckForMessages
' later reads a user's unread rows for an action, shows them in one box and marks each one read.
' Every database call runs on gf_Connection(Nothing), and the last argument of each gf_GetSettings
' call is the value used when the setting is absent.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Net.Mail

''' <summary>
''' E-mail (System.Net.Mail, to the server the company settings name), the program's own
''' messages between users (table Messages), notifications and the allocation figures.
''' </summary>
Partial Module mdlGProc

    ''' <summary>
    ''' Sends an e-mail through the server in the company settings EMAIL_SMTPSERVER, _SMTPPORT,
    ''' _SMTPUSER, _SMTPPASSWORD (DoEncrypt-ed), _SMTPSSL, or into the folder EMAIL_PICKUPFOLDER.
    ''' Addresses may be separated by ";" or ",". Returns True when it was handed over.
    ''' </summary>
    Public Function gp_SendEmail(ByVal psTo As String, ByVal psCc As String, ByVal psFrom As String, ByVal psSubject As String, ByVal psBody As String, ByVal paAttachments As String(), ByVal pbShowErrors As Boolean, ByVal pbHtml As Boolean) As Boolean
        Try
            Dim ls_Server As String = gf_GetSettings("EMAIL", "SMTPSERVER", "String", "")
            Dim ls_Pickup As String = gf_GetSettings("EMAIL", "PICKUPFOLDER", "String", "")
            ' With neither a server nor a pickup folder set, the exception goes to the Catch
            ' below, so the result is False and the warning appears only when pbShowErrors is set.
            If ls_Server = "" AndAlso ls_Pickup = "" Then Throw New InvalidOperationException("No e-mail server is set in the company settings.")
            Using lMsg As New MailMessage()
                lMsg.From = New MailAddress(psFrom)
                ' If(psTo, "") allows Nothing; "a@x; b@y,c@z" gives three recipients, and empty
                ' pieces from ";;" or a trailing separator are skipped, while an address
                ' MailAddress rejects throws into the Catch.
                For Each ls As String In If(psTo, "").Split(";"c, ","c)
                    If ls.Trim <> "" Then lMsg.To.Add(ls.Trim)
                Next
                For Each ls As String In If(psCc, "").Split(";"c, ","c)
                    If ls.Trim <> "" Then lMsg.CC.Add(ls.Trim)
                Next
                ' Without a To recipient the result is False and no message is shown, even with
                ' pbShowErrors; CC addresses alone are not enough.
                If lMsg.To.Count = 0 Then Return False
                lMsg.Subject = psSubject
                lMsg.Body = psBody
                lMsg.IsBodyHtml = pbHtml
                If paAttachments IsNot Nothing Then
                    For Each ls As String In paAttachments
                        ' Attachment paths that are empty or point to no file are skipped
                        ' silently.
                        If ls <> "" AndAlso IO.File.Exists(ls) Then lMsg.Attachments.Add(New Attachment(ls))
                    Next
                End If
                Using lClient As New SmtpClient()
                    ' When both are set, the pickup folder wins: the message is written there as a
                    ' file and no server is contacted.
                    If ls_Pickup <> "" Then
                        lClient.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        lClient.PickupDirectoryLocation = ls_Pickup
                    Else
                        lClient.Host = ls_Server
                        lClient.Port = CInt(Val(gf_GetSettings("EMAIL", "SMTPPORT", "Number", "25")))
                        ' SSL is on only when the setting is exactly "-1"; any other text leaves
                        ' it off.
                        lClient.EnableSsl = gf_GetSettings("EMAIL", "SMTPSSL", "String", "0") = "-1"
                        Dim ls_User As String = gf_GetSettings("EMAIL", "SMTPUSER", "String", "")
                        ' Credentials are set only when a user name is stored, and the stored
                        ' password goes through DoDecrypt first.
                        If ls_User <> "" Then lClient.Credentials = New Net.NetworkCredential(ls_User, DoDecrypt(gf_GetSettings("EMAIL", "SMTPPASSWORD", "String", "")))
                    End If
                    lClient.Send(lMsg)
                End Using
            End Using
            Return True
        Catch ex As Exception
            If pbShowErrors Then MessageBox.Show("The e-mail could not be sent: " & ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>Leaves a message for an employee, shown to him when the action happens (e.g. when he logs in).</summary>
    Public Sub gp_SendBQMessage(ByVal psMessage As String, ByVal psTo As Object, ByVal psFrom As String, ByVal pAction As MessageActionType)
        ' There is no Try here, so a failure reaches the caller; a new row starts unread (IsRead
        ' 0), with the action stored as its integer value and SentOn in UTC.
        Using lcmd As New OleDbCommand("INSERT INTO Messages (MessageID, SentTo, SentFrom, MessageText, ActionType, SentOn, IsRead) VALUES (?, ?, ?, ?, ?, ?, 0)", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", Guid.NewGuid)
            lcmd.Parameters.AddWithValue("?", CStr(psTo))
            lcmd.Parameters.AddWithValue("?", psFrom)
            lcmd.Parameters.AddWithValue("?", psMessage)
            lcmd.Parameters.AddWithValue("?", CInt(pAction))
            lcmd.Parameters.AddWithValue("?", Now.ToUniversalTime)
            lcmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Shows the user's unread messages for the action and marks them read.</summary>
    Public Sub gp_CheckForMessages(ByVal psUserID As String, ByVal pAction As MessageActionType, ByVal pSince As Object)
        ' Any error, including one from the query, is swallowed and nothing is shown.
        Try
            Dim ldt As New DataTable
            ' ORDER BY SentOn lists the oldest message first in the box.
            Using lda As New OleDbDataAdapter("SELECT MessageID, SentFrom, MessageText, SentOn FROM Messages WHERE SentTo = ? AND ActionType = ? AND IsRead = 0 ORDER BY SentOn", gf_Connection(Nothing))
                lda.SelectCommand.Parameters.AddWithValue("?", psUserID)
                lda.SelectCommand.Parameters.AddWithValue("?", CInt(pAction))
                lda.Fill(ldt)
            End Using
            ' g_dtMessages takes the UTC time of this check even when nothing is unread.
            g_dtMessages = Now.ToUniversalTime
            If ldt.Rows.Count = 0 Then Exit Sub
            Dim lsb As New Text.StringBuilder
            For Each lRow As DataRow In ldt.Rows
                ' Appending "" turns a DBNull sender or text into "" before CStr, giving lines
                ' such as "ANNA: Call me".
                lsb.AppendLine(CStr(lRow("SentFrom") & "") & ": " & CStr(lRow("MessageText") & ""))
                ' Each row is marked read (-1) before the box appears; if a later update fails,
                ' the rows already marked stay read and no box is shown.
                Using lcmd As New OleDbCommand("UPDATE Messages SET IsRead = -1 WHERE MessageID = ?", gf_Connection(Nothing))
                    lcmd.Parameters.AddWithValue("?", lRow("MessageID"))
                    lcmd.ExecuteNonQuery()
                End Using
            Next
            MessageBox.Show(lsb.ToString, My.Resources.ApplicationName & " Messages", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Tells each user of the list about an event ("PROJECT DUE DATE", "ALLOCATE HOURS UNITS") by a message.</summary>
    Public Sub gp_SendNotification(ByVal paUsers As String(), ByVal psFrom As String, ByVal psEvent As String, ByVal pDetail As Object)
        ' With no user list, nothing is built or sent.
        If paUsers Is Nothing Then Exit Sub
        Dim ls_Text As String
        ' ToUpper makes the event names match regardless of case.
        Select Case psEvent.ToUpper
            Case "PROJECT DUE DATE"
                ' The day count is read from the current user's own section, defaulting to 7; with
                ' the label "Job" the text reads "One or more Jobs assigned to you are due within
                ' 7 days."
                ls_Text = "One or more " & gs_Project_CusLabels(0) & "s assigned to you are due within " & gf_GetSettings(gs_UserID, "NOTIFY_PROJECT_DUE_DATE_DAYS", "", "7") & " days."
            Case "ALLOCATE HOURS UNITS"
                ' When pDetail is Nothing, the word "Units" is used.
                ls_Text = psFrom & " allocated " & CStr(If(pDetail, "Units")) & " to you. See Allocate Hours/Units."
            Case Else
                ls_Text = psEvent & If(pDetail Is Nothing, "", ": " & CStr(pDetail))
        End Select
        For Each ls_User As String In paUsers
            Try
                ' Empty names are skipped, and one failed insert is swallowed so the other users
                ' still get the message.
                If ls_User <> "" Then gp_SendBQMessage(ls_Text, ls_User, psFrom, MessageActionType.LOGS_IN)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Lets the user choose who is notified about a record (frmNotification); returns -1 when the
    ''' record then has notification members, else 0.
    ''' </summary>
    Public Function gp_ShowNotifications(ByVal psLinkedRecordID As String, ByVal psCallingForm As String, ByVal pType As NotificationType, ByVal pbModal As Boolean) As Integer
        ' Braces are removed, then added back only when the rest parses as a GUID; a bare or
        ' braced GUID ends up braced, and any other ID stays bare.
        Dim ls_ID As String = psLinkedRecordID.Replace("{", "").Replace("}", "")
        Dim lg As Guid
        If Guid.TryParse(ls_ID, lg) Then ls_ID = "{" & ls_ID & "}"
        Dim lfrm As New frmNotification
        lfrm.CallingForm = psCallingForm
        lfrm.EntryType = pType
        lfrm.LinkedRecordID = ls_ID
        ' Shown modally, the result is the form's own TotalNotifications once it closes, and the
        ' form is disposed here.
        If pbModal Then
            lfrm.ShowDialog()
            Dim li As Integer = lfrm.TotalNotifications
            lfrm.Dispose()
            Return li
        End If
        ' Shown modelessly, the count is read straight away, before the user can change anything
        ' in the form.
        lfrm.Show()
        Return gf_GetCountofNotifications(ls_ID, lfrm.Name, pType)
    End Function

    ''' <summary>The number of people notified about a record of the given type.</summary>
    Public Function gf_GetCountofNotifications(ByVal psLinkedRecordID As String, ByVal psFormName As String, ByVal piEntryType As Integer) As Integer
        Using lcmd As New OleDbCommand("SELECT COUNT(*) FROM NotificationMembers WHERE EntryType = ? AND LinkedRecordID = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", piEntryType)
            lcmd.Parameters.AddWithValue("?", If(psLinkedRecordID, ""))
            ' An empty or null result becomes "" and Val turns it into 0.
            Return CInt(Val(lcmd.ExecuteScalar() & ""))
        End Using
    End Function

    ''' <summary>
    ''' The hours an employee has booked on a project's activity 
    ''' since pdFrom, the units the project's budget sets for it, and whether the project has a
    ''' budget (pbIsProject); expense items have no budgeted units here.
    ''' </summary>
    Public Sub gp_ControlHoursUnits(ByVal psProjectID As String, ByVal psEmployeeID As String, ByVal psItemID As String, ByVal piIsExpense As Integer, ByRef pdHours As Double, ByRef pdBudgetUnits As Double, ByRef pbIsProject As Boolean, ByVal psBudgetID As String, ByVal pdFrom As Date, ByVal psExtra1 As String, ByVal psExtra2 As String)
        ' The outputs are reset first, so every early exit leaves zero or False in whatever was
        ' not reached.
        pdHours = 0 : pdBudgetUnits = 0 : pbIsProject = False
        Dim lcn As OleDbConnection = gf_Connection(Nothing)
        ' All three queries share one connection; pdFrom.Date drops the time, so entries made on
        ' the start day count, and a SUM over no rows becomes 0 through Val.
        Using lcmd As New OleDbCommand("SELECT SUM(TEHours) FROM TimeEntry WHERE ProjectID = ? AND EmployeeID = ? AND ActivityID = ? AND TEDate >= ?", lcn)
            lcmd.Parameters.AddWithValue("?", If(psProjectID, ""))
            lcmd.Parameters.AddWithValue("?", If(psEmployeeID, ""))
            lcmd.Parameters.AddWithValue("?", If(psItemID, ""))
            lcmd.Parameters.AddWithValue("?", pdFrom.Date)
            pdHours = Val(lcmd.ExecuteScalar() & "")
        End Using
        ' The project's BudgetID is looked up only when the caller passes none.
        If psBudgetID = "" Then
            Using lcmd As New OleDbCommand("SELECT BudgetID FROM Project WHERE ProjectID = ?", lcn)
                lcmd.Parameters.AddWithValue("?", If(psProjectID, ""))
                psBudgetID = lcmd.ExecuteScalar() & ""
            End Using
        End If
        ' Without a budget, pbIsProject stays False and pdBudgetUnits stays 0, but pdHours is
        ' already set.
        If psBudgetID = "" Then Exit Sub
        pbIsProject = True
        ' For an expense item the project counts as budgeted, but pdBudgetUnits stays 0.
        If piIsExpense <> 0 Then Exit Sub
        ' Budget lines for this employee and lines with no employee are added together: 10 hours
        ' assigned to the employee plus 5 unassigned give 15.
        Using lcmd As New OleDbCommand("SELECT SUM(BAHours) FROM BudgetActivity WHERE BudgetID = ? AND ActivityID = ? AND (EmployeeID = ? OR EmployeeID IS NULL OR EmployeeID = '')", lcn)
            lcmd.Parameters.AddWithValue("?", psBudgetID)
            lcmd.Parameters.AddWithValue("?", If(psItemID, ""))
            lcmd.Parameters.AddWithValue("?", If(psEmployeeID, ""))
            pdBudgetUnits = Val(lcmd.ExecuteScalar() & "")
        End Using
    End Sub

End Module
