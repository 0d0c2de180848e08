' Two background handlers keep the main form's shared state current. The background worker reads
' the GENERAL_G_D* parameters from BQSTABLE with one query. For each named parameter it either
' copies the stored timestamp, converted to local time, into a matching global date, or seeds the
' parameter with the current UTC time when it is missing or empty. The recurring timer counts the
' current user's recurring schedules on active projects that are due. When any are due it opens
' frmRecurringSchedule non-modally, and it switches itself off on every tick. Both handlers
' swallow every exception, so failures leave the globals and the timer as they were at that point.
Imports System.Windows.Forms
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports System.Data

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "------------------------------------------ New Methods ----------------------------------------"

    ''' <summary>
    ''' Runs on the worker's thread. When the form is minimized and gb_NonMdi is not True, the whole
    ''' refresh is skipped and every global date keeps its current value. Because this uses And
    ''' rather than AndAlso, both conditions are always evaluated.
    ''' </summary>
    Private Sub BGWorkerMain_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerMain.DoWork
        If Me.WindowState = FormWindowState.Minimized And Not gb_NonMdi = True Then
            Exit Sub
        End If

        ' Any exception jumps to the empty Catch. Globals assigned before the failing parameter
        ' keep their new values, and all later parameters are left untouched for this run.
        Try

            ' One round trip fetches every GENERAL_G_D* row. Each block below then filters the
            ' table in memory with DataTable.Select instead of querying the database again per
            ' parameter.
            Dim oDataTable As DataTable = gf_GetDataTable("SELECT * FROM BQSTABLE WHERE ParamName Like 'GENERAL_G_D%';", cnGlobal)
            Dim strVal As String = ""
            Dim dr() As DataRow

            ' DataTable.Select returns an empty array, not Nothing, when no row matches, so the
            ' Length test is what detects an absent parameter. If names are duplicated, only the
            ' first match is used.
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTEMPLOYEE'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                ' Appending "" turns a DBNull ParamValue into an empty string, so a null value is
                ' handled exactly like a missing row and goes to the write-back branch.
                strVal = dr(0)("ParamValue") & ""
            End If

            ' The stored text is parsed by CDate using the current culture; text that will not
            ' parse throws and ends the whole refresh. CDate gives a Kind of Unspecified, which
            ' ToLocalTime treats as UTC. Example: at UTC+2, a stored 10:00 becomes 12:00 local. If
            ' Now is 11:30, that value counts as in the future and the global is not changed.
            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtEmployee = CDate(strVal).ToLocalTime
                End If
            Else
                ' A missing or empty parameter is seeded with the current UTC time, the same form
                ' the read side converts back with ToLocalTime. The global itself is not assigned
                ' in this pass and keeps its previous value. The key is the read name without the
                ' GENERAL_ prefix.
                ff_WriteSettings("GENERAL", "G_DTEMPLOYEE", Now.ToUniversalTime)
            End If

            ' Resetting the shared buffer before every parameter stops the previous parameter's
            ' value from being reused when this row is absent.
            strVal = ""
            ' Every block from here on repeats the same read, compare and seed steps for one
            ' parameter and one global. A new parameter needs a new block with matching read name,
            ' global and write-back key.
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTCLIENT'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtClient = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTCLIENT", Now.ToUniversalTime)
            End If

            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTPROJECT'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtProject = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTPROJECT", Now.ToUniversalTime)
            End If

            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTEG'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtEG = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTEG", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTCG'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtCG = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTCG", Now.ToUniversalTime)
            End If


            ' Same pattern: a future or unparseable value is never copied into g_dtPG, and a
            ' missing value is seeded rather than loaded.
            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTPG'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtPG = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTPG", Now.ToUniversalTime)
            End If

            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTAG'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtAG = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTAG", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTEXG'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtEXG = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTEXG", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTFEESCHEDULE'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtFeeSchedule = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTFEESCHEDULE", Now.ToUniversalTime)
            End If

            ' The expiry parameter has its own name and global, separate from the fee schedule one
            ' above, so each is seeded and compared on its own.
            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTFEESCHEDULEEXP'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtFeeScheduleExp = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTFEESCHEDULEEXP", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTTODO'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtToDo = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTTODO", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTPAYMENT'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtPayment = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTPAYMENT", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTBUDGET'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtBudget = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTBUDGET", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTCLICONTACT'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtCliContact = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTCLICONTACT", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTSETTING'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtSetting = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTSETTING", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTCURRENCY'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtCurrency = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTCURRENCY", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTACTIVITY'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtActivity = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTACTIVITY", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTEXPENSE'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtExpense = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTEXPENSE", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTTERMS'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtTerms = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTTERMS", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTBILLREV'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtBillRev = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTBILLREV", Now.ToUniversalTime)
            End If


            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTESTIMATE'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtEstimate = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTESTIMATE", Now.ToUniversalTime)
            End If


            ' Same pattern for the project journal type timestamp.
            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTPROJECTJOURNALTYPE'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtProjectJournalType = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTPROJECTJOURNALTYPE", Now.ToUniversalTime)
            End If


            ' This is the last parameter handled. Anything added after it is still covered by the
            ' single Try and is skipped if an earlier block throws.
            strVal = ""
            dr = oDataTable.Select("ParamName = 'GENERAL_G_DTVENDORBILLS'")
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                strVal = dr(0)("ParamValue") & ""
            End If

            If strVal <> "" Then
                If CDate(strVal).ToLocalTime <= Now Then
                    g_dtVendorBills = CDate(strVal).ToLocalTime
                End If
            Else
                ff_WriteSettings("GENERAL", "G_DTVENDORBILLS", Now.ToUniversalTime)
            End If

            ' Reached only when every block above completed without an exception.
            oDataTable = Nothing

        Catch ex As Exception
            ''Nop
        End Try

    End Sub
#End Region

#Region "Recurring"

    ''' <summary>
    ''' Checks once whether the current user has recurring transactions due today and, if so, opens
    ''' the recurring schedule window.
    ''' </summary>
    Private Sub tmrRecurring_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRecurring.Tick
        Try
            ' The wait cursor is put back to the default in Finally, whether or not the query
            ' succeeds.
            Cursor.Current = Cursors.WaitCursor

            Dim lst_frmRecurringSchedule As frmRecurringSchedule
            Dim sProcessCounter As String

            ' DateDiff with DateInterval.Day counts calendar-day boundaries between the last
            ' recorded date and today, so any earlier day gives a positive result.
            If ([DateDiff](DateInterval.Day, gd_RecurringDate, Now.Date())) > 0 Then
                gd_RecurringDate = Now.Date()
                tmrRecurring.Enabled = False
            End If
            ' These unconditional lines run whatever the DateDiff result was. Every tick therefore
            ' ends with gd_RecurringDate set to today and the timer disabled, and this handler
            ' never turns it back on.
            gd_RecurringDate = Now.Date()
            tmrRecurring.Enabled = False

            ''CRITERIAS:
            ''@ PROJECT IS ACTIVE
            ''@ EMPLOYEEID = CURRENTUSER
            ''@ ISINACTIVE = FALSE
            ''@ STARTDATE=PROCESSCOUNTER <= GETDATE()
            ''@ PROCESSCOUNTER>=0

            sProcessCounter = "SELECT Count(*) AS CountOfTransactionID FROM ("

            ' First branch: schedules whose transaction is in TransactionTable, joined through
            ' that transaction's ProjectID to a project whose status is 'Active'.
            sProcessCounter &= "SELECT RecurringSchedules.TransactionID,RecurringSchedules.[ProcessCounter],RecurringSchedules.[isInActive],RecurringSchedules.[EmployeeID], "
            sProcessCounter &= "RecurringSchedules.[StartDate],RecurringSchedules.[RecurOption],RecurringSchedules.[RecurValue] FROM (RecurringSchedules INNER JOIN TransactionTable ON RecurringSchedules.TransactionID = TransactionTable.TransactionID) "
            sProcessCounter &= "INNER JOIN Project ON TransactionTable.ProjectID = Project.ProjectID WHERE Project.ProjectStatus='Active' "

            sProcessCounter &= "UNION "
            sProcessCounter &= "SELECT RecurringSchedules.TransactionID,RecurringSchedules.[ProcessCounter],RecurringSchedules.[isInActive],RecurringSchedules.[EmployeeID], "
            ' Second branch: schedules whose transaction is in RetainerHistory, filtered the same
            ' way through the retainer's project.
            sProcessCounter &= "RecurringSchedules.[StartDate],RecurringSchedules.[RecurOption],RecurringSchedules.[RecurValue] FROM (RecurringSchedules INNER JOIN RetainerHistory ON RecurringSchedules.TransactionID = RetainerHistory.TransactionID) "
            sProcessCounter &= "INNER JOIN Project ON RetainerHistory.ProjectID = Project.ProjectID WHERE Project.ProjectStatus='Active' "

            sProcessCounter &= " UNION "
            sProcessCounter &= " SELECT RecurringSchedules.TransactionID,RecurringSchedules.[ProcessCounter],RecurringSchedules.[isInActive],RecurringSchedules.[EmployeeID], "
            sProcessCounter &= " RecurringSchedules.[StartDate],RecurringSchedules.[RecurOption],RecurringSchedules.[RecurValue] FROM (RecurringSchedules "
            ' Third branch: schedules that carry their own ProjectID. UNION rather than UNION ALL
            ' removes identical rows that match more than one branch, so they are not counted
            ' twice.
            sProcessCounter &= " INNER JOIN Project ON RecurringSchedules.ProjectID = Project.ProjectID) WHERE Project.ProjectStatus='Active' "

            sProcessCounter &= " ) AS PARTIALTABLE "

            ' Apostrophes in the user ID are doubled so the value stays inside the quoted SQL
            ' literal. Paused schedules (isInActive non-zero) and negative counters are excluded.
            sProcessCounter = sProcessCounter & "WHERE ProcessCounter >= 0 AND isInActive=0 AND PARTIALTABLE.EmployeeID='" & Replace(gs_UserID, "'", "''") & "' AND "
            ' StartDate + ProcessCounter adds the counter as days to give the next due date.
            ' Example: a start of day 1 with counter 3 is due from day 4. On SQL Server, GETDATE
            ' is cut to its yyyy-mm-dd part, so a schedule due today qualifies at any time of day.
            ' The other provider compares against Now(), which includes the time.
            sProcessCounter = sProcessCounter & "(Startdate + ProcessCounter) <= " & If(gs_DataProvider = "SQL", "CONVERT(VARCHAR(10),GETDATE(),126)", "Now()") & " AND "

            If gs_DataProvider.ToUpper = "SQL" Then

                ' The nested CASE yields 1 when the schedule's end rule still allows another run,
                ' and comparing it with 1 turns that into a filter. RecurOption 1 has no end.
                ' Option 2 requires the due date to be on or before RecurValue minus 2. Option 3
                ' requires ProcessCounter to be below RecurValue: with RecurValue 5, counters 0 to
                ' 4 qualify.
                sProcessCounter &= "(1=CASE WHEN(RecurOption = 1) THEN 1 ELSE " & _
                    "CASE WHEN(RecurOption = 2 AND (StartDate+ProcessCounter)<= RecurValue-2) THEN 1 ELSE " & _
                    "CASE WHEN(RecurOption = 3 AND ProcessCounter < RecurValue) THEN 1 ELSE 0 " & _
                    "END END END);"
            Else
                ' IIF form of the same rules for the non-SQL provider. Option 2 here compares the
                ' due date with RecurValue itself, with nothing subtracted.
                sProcessCounter &= "(1=IIF(RecurOption=1, 1," & _
                    "IIF(RecurOption=2 AND (StartDate+ProcessCounter)<= RecurValue, 1, " & _
                    "IIF(RecurOption=3 AND ProcessCounter < RecurValue, 1,0))));"
            End If

            ' The scalar count comes back as text and is reused in the same string variable.
            sProcessCounter = gf_ExecuteQueryScalar(sProcessCounter, Nothing, False)

            ' An empty result is treated as zero so that CDbl below does not throw on blank text.
            If sProcessCounter.Trim = "" Then sProcessCounter = "0"

            ' Any positive count opens the window once. The window is shown non-modally, so this
            ' handler returns at once.
            If CDbl(sProcessCounter) > 0 Then
                lst_frmRecurringSchedule = New frmRecurringSchedule(True, -1, Guid.Empty, "", 0D, "")
                lst_frmRecurringSchedule.ShowInTaskbar = True
                ' Show is skipped if the form is already disposed by the time its constructor
                ' returns, because showing a disposed form throws ObjectDisposedException.
                If lst_frmRecurringSchedule.IsDisposed = False Then lst_frmRecurringSchedule.Show()
            End If

        Catch ex As Exception

        Finally
            ' Runs after success or after the silent Catch, so the default cursor is always
            ' restored, including when the query fails and no message is shown.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

End Class
