' Tests recurring schedules created from a manual invoice and from a retainer. The constructor
' opens a company with screens outside the main window and adds one client with an active project.
' Tools are pressed by invoking a form's private click handler through reflection. The main
' window's due check is run by invoking its timer handler, and the schedule window is found among
' the open forms. The next-due arithmetic is checked directly.
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' Recurring schedules set on a manual invoice and on a retainer, offered by the main window's
''' due check and processed there; the dates a schedule comes due again.
''' </summary>
Public Class RecurringScheduleTests
    Implements IDisposable

    Public Sub New()
        TestCompany.Open()
        ' Screens open as separate windows while this is on; Dispose turns it back off.
        gb_NonMdi = True
        gp_FloodCustomLabels("ALL")
        Exec("INSERT INTO Client (ClientID, ClientCompany) VALUES ('C1', 'Acme')")
        Exec("INSERT INTO Project (ProjectID, ProjectName, ClientID, ProjectStatus) VALUES ('P1', 'Alpha', 'C1', 'Active')")
    End Sub

    ''' <summary>
    ''' Calls the named non-public handler with the toolbar manager as sender and the tool of that
    ''' key. Unlike a real click, this does not check whether the tool is greyed.
    ''' </summary>
    Private Shared Sub Click(ByVal po_Form As Object, ByVal ps_Handler As String, ByVal po_TB As UltraToolbarsManager, ByVal ps_Key As String)
        po_Form.GetType().GetMethod(ps_Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(po_Form, {po_TB, New ToolClickEventArgs(po_TB.Tools(ps_Key), Nothing)})
    End Sub

    ''' <summary>The main window's due check; the window of due schedules it opened, or Nothing.</summary>
    Private Shared Function Due() As frmRecurringSchedule
        ' Runs one due check synchronously, with no wait for the timer. It returns the window
        ' titled "Recurring Schedules Due", or Nothing when nothing is due.
        GetType(frmMain).GetMethod("tmrRecurring_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain.DefInstance, {Nothing, EventArgs.Empty})
        Return Application.OpenForms.OfType(Of frmRecurringSchedule)().FirstOrDefault(Function(f) f.Text = "Recurring Schedules Due")
    End Function

    Private Shared Function Schedule() As frmRecurringSchedule
        ' Single fails when no schedule window, or more than one, is open.
        Return Application.OpenForms.OfType(Of frmRecurringSchedule)().Single()
    End Function

    <Fact>
    Public Sub MonthlyScheduleOfAManualInvoice_IsOfferedWhenDue_AndMakesTheNextInvoiceWithItsLines()
        Using lo_Seen As New Dialogs()
            With frmManInv.DefInstance
                .cmbProject.Value = "P1"
                ' The values follow the grid table's column order.
                CType(.gridManInv.DataSource, DataTable).Rows.Add("FEE", "Monthly fee", 500D, 0D)
                Click(frmManInv.DefInstance, "PopUpMI_ToolClick", .PopUpMI, "kRecurring")
            End With
            Assert.True(lo_Seen.Saw("Invoice 1 saved."))
        End Using
        Dim lf As frmRecurringSchedule = Schedule()
        Click(lf, "TB_ToolClick", lf.TB, "kSave")
        lf.Close()
        frmManInv.DefInstance.Close()
        ' The invoice is the first month: its schedule starts a month on.
        Dim lo As DataRow = gf_GetDataTable("SELECT * FROM RecurringSchedules", cnGlobal).Rows(0)
        ' An interval of -1 means one month, as the next-due test shows. The first invoice counts
        ' as the first month, so the schedule starts on today plus one month and is not yet due.
        Assert.Equal("P1|-1|1|" & Today.AddMonths(1), String.Join("|", {lo("ProjectID"), lo("RecurInterval"), lo("RecurOption"), CStr(CDate(lo("StartDate")))}))
        Assert.Null(Due())

        ' Moving the start date into the past makes the schedule due. Processing it must produce
        ' invoice 2, dated today, with the same amount and line.
        Exec("UPDATE RecurringSchedules SET StartDate = ?", New Date(2025, 1, 15))
        lf = Due()
        Click(lf, "TB_ToolClick", lf.TB, "kProcess")
        lf.Close()
        lo = gf_GetDataTable("SELECT * FROM TransactionTable INNER JOIN ManInvDetail ON TransactionTable.TransactionID = ManInvDetail.TransactionID WHERE TransactionInvNum = '2'", cnGlobal).Rows(0)
        Assert.Equal("500|" & Today & "|FEE|Monthly fee", String.Join("|", {CDec(lo("TransactionInvBillAmt")), CStr(CDate(lo("InvoiceDate"))), lo("ManInvItemID"), lo("ManInvDetailDesc")}))
        Assert.Equal("31", Scalar("SELECT ProcessCounter FROM RecurringSchedules"))
    End Sub

    <Fact>
    Public Sub RetainerSchedule_MakesARetainerOfItsOwn_AndIsNoLongerOfferedPastItsEndDate()
        ' The retainer dated 15 January is the one the schedule is made from.
        Exec("INSERT INTO RetainerHistory (RetainerID, ClientID, ProjectID, RetainerDate, RetainerAmt) VALUES (?, 'C1', 'P1', ?, 1000)", Guid.NewGuid, New Date(2025, 1, 15))
        With frmRetainerBilling.DefInstance
            .Show()
            .gridRetainer.ActiveRow = .gridRetainer.Rows(0)
            Click(frmRetainerBilling.DefInstance, "TB_ToolClick", .TB, "kRecurring")
        End With
        Dim lf As frmRecurringSchedule = Schedule()
        Click(lf, "TB_ToolClick", lf.TB, "kSave")
        lf.Close()
        frmRetainerBilling.DefInstance.Close()
        ' The join checks that the schedule is tied to the retainer through its TransactionID.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM RecurringSchedules INNER JOIN RetainerHistory ON RecurringSchedules.TransactionID = RetainerHistory.TransactionID"))

        ' RecurOption 2 with RecurValue set to 1 February, as an OLE date, gives the schedule that
        ' end date. With the monthly interval, the next due date after processing, 15 February,
        ' falls after it.
        Exec("UPDATE RecurringSchedules SET StartDate = ?, RecurOption = 2, RecurValue = ?", New Date(2025, 1, 15), New Date(2025, 2, 1).ToOADate)
        lf = Due()
        Click(lf, "TB_ToolClick", lf.TB, "kProcess")
        lf.Close()
        ' The new retainer is dated today for the same 1000 and has no TransactionID, so it is not
        ' tied to any schedule.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM RetainerHistory WHERE RetainerDate = ? AND RetainerAmt = 1000 AND TransactionID IS NULL", Today))
        ' Next due on 15 February, after the end date.
        Assert.Null(Due())
    End Sub

    <Fact>
    Public Sub NextDue_MonthsCountFromTheStart_DaysFromTheDueDate_NoIntervalTheNextDay()
        ' Months count from the start date: 31 Jan gives 28 Feb, then 31 Mar, and -3 gives 30 Apr.
        ' Days count from the last due date: 7 Feb plus 7 gives 14 Feb. An interval of 0 gives the
        ' next day.
        Dim ld_Start As New Date(2025, 1, 31)
        Assert.Equal(New Date(2025, 2, 28), frmRecurringSchedule.gf_NextDue(ld_Start, ld_Start, -1))
        Assert.Equal(New Date(2025, 3, 31), frmRecurringSchedule.gf_NextDue(ld_Start, New Date(2025, 2, 28), -1))
        Assert.Equal(New Date(2025, 4, 30), frmRecurringSchedule.gf_NextDue(ld_Start, ld_Start, -3))
        Assert.Equal(New Date(2025, 2, 14), frmRecurringSchedule.gf_NextDue(ld_Start, New Date(2025, 2, 7), 7))
        Assert.Equal(New Date(2025, 2, 8), frmRecurringSchedule.gf_NextDue(ld_Start, New Date(2025, 2, 7), 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWindows()
        gb_NonMdi = False
    End Sub

End Class
