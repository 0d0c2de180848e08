' Runs once the main form has closed. It first stores the window layout and a run counter through
' the settings helpers. It then works through a series of reminder sections read from settings;
' when one is due, it asks the user whether to back up the database or update a linked data set,
' and on Yes it calls the matching menu handler directly. Each section reduces its flags to a
' schedule code in kd, then turns that code into a -1 "due" value in response or exit_code.
' Afterwards it may show an evaluation notice, saves the registry and writes a logout record, and
' in every case closes the global connection and disposes DefInstance.
#Region "Imports"

Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinToolbars
Imports BQMessageBox2013
Imports CrystalDecisions.CrystalReports.Engine
Imports Infragistics.Win
Imports BQClientWiz2013
Imports BQQBClient2013Net

#End Region


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "frmMain Event: FormClosed"
    ''' <summary>
    ''' All steps run in a fixed order inside one Try. An exception stops the remaining steps where
    ''' it occurs, shows its message and still reaches the Finally cleanup. For example, a failing
    ''' registry write at the start means no reminder is checked and no logout record is written.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '******************************************************************************************************************
        '*Purpose:       4th part or section of Closing Code for main form
        '* Inputs  None
        '* Returns None
        '******************************************************************************************************************
        Dim exit_code As Integer
        Dim msg As String
        ' Holds the backup reminder result: -1 means due, 0 means not. An Integer starts at 0, so
        ' when no schedule flag is set the backup prompt never appears.
        Dim response As Integer

        Dim newRuns As String
        Dim res As Integer
        ' Holds the schedule code of the section being evaluated. It starts as Nothing, which
        ' matches no Case below, and is cleared before each later section so one section's flags
        ' never decide another's.
        Dim kd As String
        'Option Value read from the settings
        Dim optionValue As Object
        'Weekly Option Values
        Dim weekly As Object
        ' Uppercase name of today's weekday, compared against the stored weekly day.
        Dim WDate As String
        'Monthly Option Values
        Dim mdate As Object
        ' Day of the month taken from Now, from 1 to 31.
        Dim monthdate As Integer

        Dim x As Integer

        Try
            Dim updateQBYN As Integer
            Dim updatePTYN As Integer 'To Update Sage 50 Data
            Dim updatemyobYN As Integer

            ' Top, Height, Width and Left are written only while the window is in the normal
            ' state. This way a maximized or minimized window never overwrites the stored restore
            ' size, and State "0" marks the normal state.
            If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
                gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
                gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
                gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
                gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
                gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
            End If
            'Added for Special Case when the Application is running as maximized
            If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                ' A maximized window records only State "2" and leaves the last normal geometry in
                ' place. A minimized window writes no State value at all, so the previous one
                ' stays.
                gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
            End If

            ' These layout values go under GENERAL rather than under the form name. The printer
            ' name comes from VelroVioPrinter's current settings.
            gf_SaveRegSetting("BQ2013", "GENERAL", "DockfrmMainWidth", WindowDockingArea1.Width)
            gf_SaveRegSetting("BQ2013", "GENERAL", "LastPrinter", VelroVioPrinter.PrinterSettings.PrinterName)
            gf_SaveRegSetting("BQ2013", "GENERAL", "ExplorerBarWidth", MainExpBar.Width)

            ' The pinned flag is taken from whether the docking pane is currently visible.
            gf_SaveRegSetting("BQ2013", Me.Name, "ExplorerBarPinned", WindowDockingArea1.Pane.IsVisible)

            exit_code = 0
            optionValue = gf_GetSettings("MISC", "TOTAL_RUNS", "String", "")
            ' Val turns the stored text into a number before adding one. A missing or empty
            ' TOTAL_RUNS gives Val("") = 0 and writes "1", while "41" becomes "42".
            newRuns = CStr(1 + Val(CStr(optionValue & "")))
            res = ff_WriteSettings("MISC", "TOTAL_RUNS", newRuns)

            '********************
            '*REMINDER
            '********************
            '  CHECK UnCkeck Option Value of Reminder-Exit/Daily/Weekly/Monthly
            optionValue = gf_GetSettings("REMINDER", "EXIT", "String", "") & ""
            ' The flags are tested in a fixed order, and each TRUE overwrites kd, so the last true
            ' flag wins: NEVER over MONTHLY over WEEKLY over DAILY over EXIT. With DAILY and NEVER
            ' both TRUE, kd ends as NEVER and no reminder fires. Appending "" turns a Nothing
            ' setting into an empty string, and UCase lets "true" match as well.
            If UCase(optionValue) = "TRUE" Then
                kd = "EXIT"
            End If

            optionValue = gf_GetSettings("REMINDER", "DAILY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "DAILY"
            End If

            optionValue = gf_GetSettings("REMINDER", "WEEKLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "WEEKLY"
            End If

            optionValue = gf_GetSettings("REMINDER", "MONTHLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "MONTHLY"
            End If

            optionValue = gf_GetSettings("REMINDER", "NEVER", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "NEVER"
            End If

            ' WEEKLYON holds the day name for a weekly schedule. It is always read, but it only
            ' matters when kd is WEEKLY.
            optionValue = gf_GetSettings("REMINDER", "WEEKLYON", "String", "") & ""

            ' The two tests are mutually exclusive. A stored day name is kept as it is, and an
            ' empty one defaults to MONDAY. Either way kd becomes WEEKLYON, so the Select below
            ' checks the day.
            If UCase(optionValue) <> "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = optionValue
            End If

            If UCase(optionValue) = "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = "MONDAY"
            End If

            optionValue = gf_GetSettings("REMINDER", "DAYON", "String", "") & ""

            ' Works the same way for monthly schedules. An empty DAYON defaults to "1", so a
            ' monthly reminder with no day set fires on the first of the month.
            If UCase(optionValue) <> "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = optionValue
            End If

            If UCase(optionValue) = "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = "1"
            End If

            ' EXIT and DAILY are due on every close, NEVER forces 0, and WEEKLYON and DAYON are
            ' due only on a matching day. WEEKLY and MONTHLY never reach this point because they
            ' are always rewritten above, and an unmatched kd leaves the result unchanged.
            Select Case kd
                Case "EXIT", "DAILY"
                    response = -1
                Case "NEVER"
                    response = 0
                Case "WEEKLYON"
                    ' With FirstDayOfWeek.Sunday, Weekday returns 1 for Sunday through 7 for
                    ' Saturday. These are mapped to uppercase names that compare with
                    ' UCase(weekly), so a stored "friday" matches when Weekday returns 6.
                    Select Case Weekday(Now, FirstDayOfWeek.Sunday)
                        Case 1
                            WDate = "SUNDAY"

                        Case 2
                            WDate = "MONDAY"
                        Case 3
                            WDate = "TUESDAY"
                        Case 4
                            WDate = "WEDNESDAY"
                        Case 5
                            WDate = "THURSDAY"
                        Case 6
                            WDate = "FRIDAY"
                        Case 7
                            WDate = "SATURDAY"
                    End Select
                    If UCase(weekly) = WDate Then
                        response = -1
                    End If
                Case "DAYON"
                    monthdate = Now.Day
                    ' Val converts the stored day text to a number. For example, DAYON "15" fires
                    ' only when Now.Day is 15, while text that Val reads as 0 never matches
                    ' because Now.Day is at least 1.
                    If monthdate = Val(mdate) Then
                        response = -1
                    End If
            End Select


            '*Added For New Reminder Option -Nondisplayed because of every start up
            Try
                ' If the last backup date equals today, a due reminder is cancelled so the prompt
                ' does not repeat after a backup on the same day. DateValue compares only the date
                ' part, so the time is ignored. A value that cannot be parsed throws inside the
                ' inner Try, is swallowed, and leaves response as computed above.
                optionValue = gf_GetSettings("REMINDER", "LASTBACKUPON", "String", "") & ""
                If UCase(optionValue) <> "" Then
                    'UPGRADE_WARNING: DateValue has a new behavior.
                    If DateValue(optionValue) = DateValue(Now()) Then
                        response = 0
                    End If
                End If
            Catch ex As Exception
            End Try
            '****************


            If gs_DataProvider = "JET" AndAlso (response = -1 And gi_ReminderSec(0) = 1) Then

                ' The backup prompt appears only when the data provider is JET, the reminder is
                ' due, and gi_ReminderSec(0) equals 1. The backup runs only if the user answers
                ' Yes.
                msg = " Reminder to backup your database. Would " & vbLf
                msg = msg & " you like to backup now? "
                x = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Backup Reminder")

                If x = MsgBoxResult.Yes Then
                    gp_filebackup()
                End If
            End If
            ' Cleared so the REMINDERQB section starts with no schedule. exit_code is still 0 from
            ' the counter step, because the backup section used response instead.
            kd = ""
            '********************
            '*REMINDERQB
            '********************
            '  CHECK UnCkeck Option Value of Reminder-Exit/Daily/Weekly/Monthly
            optionValue = gf_GetSettings("REMINDERQB", "EXIT", "String", "") & ""
            ' Applies the same precedence and defaults as the backup section, read from
            ' REMINDERQB, but the result goes into exit_code.
            If UCase(optionValue) = "TRUE" Then
                kd = "EXIT"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "DAILY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "DAILY"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "WEEKLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "WEEKLY"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "MONTHLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "MONTHLY"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "NEVER", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "NEVER"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "WEEKLYON", "String", "") & ""

            ' weekly and mdate may still hold values from an earlier section. That does not
            ' matter, because they are read only under WEEKLYON or DAYON, and a section sets those
            ' codes only right after assigning them.
            If UCase(optionValue) <> "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = optionValue
            End If

            If UCase(optionValue) = "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = "MONDAY"
            End If

            optionValue = gf_GetSettings("REMINDERQB", "DAYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = optionValue
            End If

            If UCase(optionValue) = "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = "1"
            End If

            Select Case kd
                Case "EXIT", "DAILY"
                    exit_code = -1
                Case "NEVER"
                    exit_code = 0
                Case "WEEKLYON"
                    Select Case Weekday(Now, FirstDayOfWeek.Sunday)
                        Case 1
                            WDate = "SUNDAY"

                        Case 2
                            WDate = "MONDAY"
                        Case 3
                            WDate = "TUESDAY"
                        Case 4
                            WDate = "WEDNESDAY"
                        Case 5
                            WDate = "THURSDAY"
                        Case 6
                            WDate = "FRIDAY"
                        Case 7
                            WDate = "SATURDAY"
                    End Select
                    If UCase(weekly) = WDate Then
                        exit_code = -1
                    End If
                Case "DAYON"
                    monthdate = Now.Day
                    If monthdate = Val(mdate) Then
                        exit_code = -1
                    End If
            End Select

            ' For flexibility prompt the user on how to update
            If exit_code = -1 Then
                ' Option Strict Off lets the MsgBoxResult be stored in an Integer and compared
                ' with MsgBoxResult.Yes. On Yes, the mnuQB handler is called directly with a
                ' ToolClickEventArgs wrapping the mnuQBSendAll tool, as if the user had clicked
                ' it. That tool key must exist in MainMenu.Tools or the lookup fails and the Catch
                ' ends the closing steps.
                updateQBYN = MsgBox("Would you like to update QuickBooks data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Question?")
                If updateQBYN = MsgBoxResult.Yes Then
                    mnuQB(Me.MainMenu, New ToolClickEventArgs(Me.MainMenu.Tools("mnuQBSendAll"), Nothing))
                End If

            End If


            '*****************************************************
            '*REMINDER_SBA- For SBA
            '*****************************************************

            '  CHECK UnCkeck Option Value of Reminder-Exit/Daily/Weekly/Monthly
            kd = ""
            ' kd and exit_code are reset so the REMINDER_SBA flags are judged on their own, with
            ' the same precedence, weekday and day-of-month rules as above.
            exit_code = 0

            optionValue = gf_GetSettings("REMINDER_SBA", "EXIT", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "EXIT"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "DAILY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "DAILY"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "WEEKLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "WEEKLY"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "MONTHLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "MONTHLY"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "NEVER", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "NEVER"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "WEEKLYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = optionValue
            End If

            If UCase(optionValue) = "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = "MONDAY"
            End If

            optionValue = gf_GetSettings("REMINDER_SBA", "DAYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = optionValue
            End If

            If UCase(optionValue) = "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = "1"
            End If

            Select Case kd
                Case "EXIT", "DAILY"
                    exit_code = -1
                Case "NEVER"
                    exit_code = 0
                Case "WEEKLYON"
                    Select Case Weekday(Now, FirstDayOfWeek.Sunday)
                        Case 1
                            WDate = "SUNDAY"

                        Case 2
                            WDate = "MONDAY"
                        Case 3
                            WDate = "TUESDAY"
                        Case 4
                            WDate = "WEDNESDAY"
                        Case 5
                            WDate = "THURSDAY"
                        Case 6
                            WDate = "FRIDAY"
                        Case 7
                            WDate = "SATURDAY"
                    End Select
                    If UCase(weekly) = WDate Then
                        exit_code = -1
                    End If
                Case "DAYON"
                    monthdate = Now.Day
                    If monthdate = Val(mdate) Then
                        exit_code = -1
                    End If

            End Select

            '********************
            '*REMINDER_PT
            '********************
            '  CHECK UnCkeck Option Value of Reminder-Exit/Daily/Weekly/Monthly
            kd = ""
            ' Resets kd and exit_code again so the REMINDER_PT section starts fresh.
            exit_code = 0
            optionValue = gf_GetSettings("REMINDER_PT", "EXIT", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "EXIT"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "DAILY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "DAILY"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "WEEKLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "WEEKLY"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "MONTHLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "MONTHLY"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "NEVER", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "NEVER"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "WEEKLYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = optionValue
            End If

            If UCase(optionValue) = "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = "MONDAY"
            End If

            optionValue = gf_GetSettings("REMINDER_PT", "DAYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = optionValue
            End If

            If UCase(optionValue) = "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = "1"
            End If

            Select Case kd
                Case "EXIT", "DAILY"
                    exit_code = -1
                Case "NEVER"
                    exit_code = 0
                Case "WEEKLYON"
                    Select Case Weekday(Now, FirstDayOfWeek.Sunday)
                        Case 1
                            WDate = "SUNDAY"

                        Case 2
                            WDate = "MONDAY"
                        Case 3
                            WDate = "TUESDAY"
                        Case 4
                            WDate = "WEDNESDAY"
                        Case 5
                            WDate = "THURSDAY"
                        Case 6
                            WDate = "FRIDAY"
                        Case 7
                            WDate = "SATURDAY"
                    End Select
                    If UCase(weekly) = WDate Then
                        exit_code = -1
                    End If
                Case "DAYON"
                    monthdate = Now.Day
                    If monthdate = Val(mdate) Then
                        exit_code = -1
                    End If
            End Select

            If exit_code = -1 Then
                ' On Yes, mnuPT is invoked with the mnuSendToPTAll tool in the same way as the
                ' mnuQB call above.
                updatePTYN = MsgBox("Would you like to update Sage 50 data?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Question?")
                If updatePTYN = MsgBoxResult.Yes Then
                    mnuPT(Me.MainMenu, New ToolClickEventArgs(Me.MainMenu.Tools("mnuSendToPTAll"), Nothing))
                End If
            End If
            '*************************************
            '********************
            '*REMINDER_MYOB
            '********************
            '  CHECK UnCkeck Option Value of Reminder-Exit/Daily/Weekly/Monthly
            kd = ""
            ' Resets kd and exit_code so the REMINDER_MYOB section is decided only by its own
            ' flags.
            exit_code = 0

            optionValue = gf_GetSettings("REMINDER_MYOB", "EXIT", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "EXIT"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "DAILY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "DAILY"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "WEEKLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "WEEKLY"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "MONTHLY", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "MONTHLY"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "NEVER", "String", "") & ""
            If UCase(optionValue) = "TRUE" Then
                kd = "NEVER"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "WEEKLYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = optionValue
            End If

            If UCase(optionValue) = "" And kd = "WEEKLY" Then
                kd = "WEEKLYON"
                weekly = "MONDAY"
            End If

            optionValue = gf_GetSettings("REMINDER_MYOB", "DAYON", "String", "") & ""

            If UCase(optionValue) <> "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = optionValue
            End If

            If UCase(optionValue) = "" And kd = "MONTHLY" Then
                kd = "DAYON"
                mdate = "1"
            End If

            Select Case kd
                Case "EXIT", "DAILY"
                    exit_code = -1
                Case "NEVER"
                    exit_code = 0
                Case "WEEKLYON"
                    Select Case Weekday(Now, FirstDayOfWeek.Sunday)
                        Case 1
                            WDate = "SUNDAY"

                        Case 2
                            WDate = "MONDAY"
                        Case 3
                            WDate = "TUESDAY"
                        Case 4
                            WDate = "WEDNESDAY"
                        Case 5
                            WDate = "THURSDAY"
                        Case 6
                            WDate = "FRIDAY"
                        Case 7
                            WDate = "SATURDAY"
                    End Select
                    If UCase(weekly) = WDate Then
                        exit_code = -1
                    End If
                Case "DAYON"
                    monthdate = Now.Day
                    If monthdate = Val(mdate) Then
                        exit_code = -1
                    End If
            End Select

            If exit_code = -1 Then
                ' The question includes the application name from resources. On Yes, mnuMYOB is
                ' called with the mnuMYOBSyncSettings tool.
                updatemyobYN = MsgBox("Would you like to Sync " & My.Resources.ApplicationName & " Data with MYOB?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Question?")
                If updatemyobYN = MsgBoxResult.Yes Then
                    mnuMYOB(Me.MainMenu, New ToolClickEventArgs(Me.MainMenu.Tools("mnuMYOBSyncSettings"), Nothing))
                End If

            End If


            ' While gb_InEvalMode is set, this notice appears on every close, after all reminder
            ' prompts. The phone numbers, website and application name all come from resources.
            If gb_InEvalMode Then
                msg = "Reminder:" & vbCrLf
                msg = msg & "You are using an evaluation copy of " & My.Resources.ApplicationName & ". Please" & vbCrLf
                msg = msg & "remember to purchase a valid license key prior" & vbCrLf
                msg = msg & "to the expiration of your evaluation period. To do so:" & vbCrLf & vbCrLf
                msg = msg & "1. Call " & My.Resources.PhoneTollFree & " (or " & My.Resources.PhoneSales & ")" & vbCrLf
                msg = msg & "                             OR" & vbCrLf
                msg = msg & "2. Order via web: " & My.Resources.WebSite & vbCrLf & vbCrLf
                msg = msg & "Thank you for choosing " & My.Resources.ApplicationName & "!" & vbCrLf
                MsgBox(msg, MsgBoxStyle.Information, My.Resources.ApplicationName)
            End If

            ' Reached only if every step above finished without an exception.
            SaveRegistry()
            ' The record joins the user ID, "Login", "Logged Out", and the trimmed company name
            ' with the database folder and user ID. The fields are separated by Chr(246) placed
            ' between tildes.
            WriteToEventLogFile(gs_UserID + "~" + Chr(246) + "~Login~" + Chr(246) + "~Logged Out~" & Chr(246) & "~" & Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" + gs_UserID + ")")

        Catch ex As Exception
            ' The error is shown rather than rethrown, so closing always continues into the
            ' Finally.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, My.Resources.ApplicationName)
        Finally
            ' Close the connection
            cnGlobal.Close()
            'UPGRADE_NOTE: Object DefInstance may not be destroyed until it is garbage collected.
            DefInstance.Dispose()
            ' Runs in the Finally together with the connection close and Dispose above, so it
            ' happens even after an error. Clearing the reference means later code that checks
            ' DefInstance finds Nothing instead of a disposed form.
            DefInstance = Nothing
        End Try

    End Sub
#End Region

End Class
