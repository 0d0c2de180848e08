' Supports the allocation screen's calendar view and Gantt timeline. Calendar refreshes go through
' fp_RefreshCalView, which picks the employee fill or the project fill by the view combo's leading
' label. The date spinner, the date drop-down, the interval combo and the view combo all lead back
' to those two fills. Row painting flags over-allocated hours in the employee view. fp_Zoom steps
' the Gantt's primary interval through days, weeks, months and years and switches the extra
' timeline rows to match. Access to the second tab and per-module employee rights are checked by
' separate gates.
Option Strict Off
Option Explicit On
Imports Microsoft
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the stored week-start day name into a digit, where "1" is Sunday and "7" is Saturday.
    ''' The digit follows the culture's DayNames order, which always starts with Sunday.
    ''' </summary>
    Private Sub fp_GetDefaults()
        Dim ls_WeekBeginDay As String
        Dim ls_Days As System.String()
        fs_FirstDay = "2"
        ls_WeekBeginDay = GetRegistrySettings.gf_GetSettings("WEEK", "WEEKBEGINDAY", "String", "")
        ls_Days = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames
        ' When no week-start day is saved, the first culture day name is used, which ends in the
        ' Case Else branch as "1".
        If Trim(ls_WeekBeginDay) = "" Then
            fs_FirstDayStr = ls_Days(0)
        Else
            fs_FirstDayStr = ls_WeekBeginDay
        End If
        ' Names are compared without regard to case. A saved name that matches no culture day also
        ' falls to "1".
        Select Case fs_FirstDayStr.ToLower
            Case ls_Days(1).ToLower
                fs_FirstDay = "2"
            Case ls_Days(2).ToLower
                fs_FirstDay = "3"
            Case ls_Days(3).ToLower
                fs_FirstDay = "4"
            Case ls_Days(4).ToLower
                fs_FirstDay = "5"
            Case ls_Days(5).ToLower
                fs_FirstDay = "6"
            Case ls_Days(6).ToLower
                fs_FirstDay = "7"
            Case Else
                fs_FirstDay = "1"
        End Select
    End Sub

    Private Sub cmbViewByCal_ValueChanged(sender As Object, e As System.EventArgs) Handles cmbViewByCal.ValueChanged
        Try
            ' Refilling happens only while the calendar tab is in front. Otherwise the combo
            ' change waits until the next refresh.
            If UltraTabControl1.SelectedTab.Key = "kCalView" Then
                If cmbViewByCal.Text.StartsWith(gs_Employee_CusLabels(0)) Then
                    Call fp_fillCalViewdata()
                Else
                    Call fp_fillCalViewProjdata()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub gridCalView_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridCalView.InitializeRow
        Dim li_StandardHours As Integer
        If e.Row.IsDataRow Then
            ' Project views and "Amounts" views get no load colouring. Only top-level rows of an
            ' employee hours view are checked.
            If cmbViewByCal.Text.StartsWith(gs_Project_CusLabels(0)) Then
            Else
                If cmbViewByCal.Text.EndsWith("Amounts") = False Then
                    If Not e.Row.HasParent Then
                        ' A missing or non-positive StandardHours becomes 40. The value is written
                        ' back into the row's cell.
                        If e.Row.Cells("StandardHours").Value Is DBNull.Value OrElse e.Row.Cells("StandardHours").Value <= 0 Then
                            e.Row.Cells("StandardHours").Value = 40
                        End If
                        If cmbInterval.Text = "Month" Then
                            ' Scales weekly hours to a month with 4.3333 weeks. For example, 40
                            ' becomes about 173.33.
                            e.Row.Cells("StandardHours").Value = 4.3333 * e.Row.Cells("StandardHours").Value
                        End If
                        ' The warning level is 85% of the standard, stored as an Integer. For
                        ' example, 40 gives 34, and the monthly 173.33 gives 147.
                        li_StandardHours = e.Row.Cells("StandardHours").Value * 0.85
                        Dim liDay As Integer
                        For liDay = 1 To fi_NumberofIntervals
                            ' A period above the standard gets the red line, and one above the
                            ' warning level gets the yellow line. With 40 standard hours, 41 is
                            ' red, 38 is yellow and 34 is neither.
                            If e.Row.Cells("COL" & liDay).Value > e.Row.Cells("StandardHours").Value Then
                                e.Row.Cells("COL" & liDay).Appearance.ImageBackground = My.Resources.redline
                                e.Row.Cells("COL" & liDay).Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Tiled
                                e.Row.Cells("COL" & liDay).Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
                            ElseIf e.Row.Cells("COL" & liDay).Value > li_StandardHours Then
                                e.Row.Cells("COL" & liDay).Appearance.ImageBackground = My.Resources.YellowLine
                                e.Row.Cells("COL" & liDay).Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Tiled
                                e.Row.Cells("COL" & liDay).Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
                            End If
                        Next
                    End If
                End If
            End If
            ' This check runs for every data row in every view. Actual hours above scheduled hours
            ' turn red.
            If e.Row.Cells("Actual Hours").Value > e.Row.Cells("SchHours").Value Then
                e.Row.Cells("Actual Hours").Appearance.ForeColor = Color.Red
            End If
        End If
    End Sub

    Private Sub fp_RefreshCalView()
        ' Nothing is filled while no view is chosen, or when the text starts with neither label.
        If cmbViewByCal.Value Is Nothing Then
        ElseIf cmbViewByCal.Text.StartsWith(gs_Employee_CusLabels(0)) Then
            Call fp_fillCalViewdata()
        ElseIf cmbViewByCal.Text.StartsWith(gs_Project_CusLabels(0)) Then
            Call fp_fillCalViewProjdata()
        End If
    End Sub

    Private Sub UltraTabControl1_SelectedTabChanging(sender As Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles UltraTabControl1.SelectedTabChanging
        ' The tab at index 1 opens only for the "PRO" and "ENT" product flavors. For any other
        ' flavor the switch is cancelled after a message.
        If e.Tab.Index = 1 Then
            If gs_ProdFlavor = "PRO" Or gs_ProdFlavor = "ENT" Then
            Else
                MsgBox("This feature is not available in the current version.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub cmbDate_AfterCloseUp(sender As Object, e As System.EventArgs) Handles cmbDate.AfterCloseUp
        Call fp_RefreshCalView()
    End Sub

    ''' <summary>
    ''' Zooming out goes Days 1–4, then Weeks 1–3, then Months 1–6, then Years 1–2, where it stops.
    ''' Zooming in runs the same chain in reverse and stops at Days 1.
    ''' </summary>
    Private Sub fp_Zoom(DoZoomOut As Boolean)
        Dim oPrimInterval As Infragistics.Win.UltraWinSchedule.DateInterval
        Dim eUnits As Infragistics.Win.UltraWinSchedule.DateIntervalUnits
        oPrimInterval = gvGANTT.TimelineSettings.PrimaryInterval

        If DoZoomOut = True Then
            eUnits = oPrimInterval.IntervalUnits
            Select Case eUnits
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Days
                    ' Going past 4 days moves to 1 week. Extra interval 1 replaces extra interval
                    ' 2, and the Weeks-to-Days branch undoes exactly this change.
                    If oPrimInterval.Interval >= 4 Then
                        oPrimInterval.Interval = 1
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(2).Visible = False
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(1).Visible = True
                    Else
                        oPrimInterval.Interval += 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks
                    If oPrimInterval.Interval >= 3 Then
                        oPrimInterval.Interval = 1
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Months
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(1).Visible = False
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(0).Visible = True
                    Else
                        oPrimInterval.Interval += 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Months
                    ' Going past 6 months moves to 1 year and hides extra interval 0. Zooming in
                    ' from 1 year brings it back with Months at 6.
                    If oPrimInterval.Interval >= 6 Then
                        oPrimInterval.Interval = 1
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Years
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(0).Visible = False
                    Else
                        oPrimInterval.Interval += 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Years
                    If oPrimInterval.Interval >= 2 Then
                    Else
                        oPrimInterval.Interval += 1
                    End If
            End Select
        Else
            eUnits = oPrimInterval.IntervalUnits
            Select Case eUnits
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Days
                    If oPrimInterval.Interval <= 1 Then
                    Else
                        oPrimInterval.Interval -= 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks
                    If oPrimInterval.Interval <= 1 Then
                        ' Zooming in from 1 week lands on 4 days, the same point zooming out left.
                        ' Going out and back in therefore returns to the same scale.
                        oPrimInterval.Interval = 4
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Days
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(2).Visible = True
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(1).Visible = False
                    Else
                        oPrimInterval.Interval -= 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Months
                    If oPrimInterval.Interval <= 1 Then
                        oPrimInterval.Interval = 3
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(1).Visible = True
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(0).Visible = False
                    Else
                        oPrimInterval.Interval -= 1
                    End If
                Case Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Years
                    If oPrimInterval.Interval <= 1 Then
                        oPrimInterval.Interval = 6
                        oPrimInterval.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Months
                        gvGANTT.TimelineSettings.AdditionalIntervals.Item(0).Visible = True
                    Else
                        oPrimInterval.Interval -= 1
                    End If
            End Select
        End If
        ' The changed interval object is assigned back so the timeline applies the new setting.
        gvGANTT.TimelineSettings.PrimaryInterval = oPrimInterval
    End Sub

    Private Sub TaskConstraintViolationHandler(sender As Object, e As Infragistics.Win.UltraWinSchedule.TaskConstraintViolationEventArgs)
        ' Any task constraint violation that reaches this handler is accepted without showing a
        ' prompt.
        e.PromptUser = False
    End Sub

    ''' <summary>
    ''' Returns whether the employee may use the module. Access is granted with fewer than 5 paid
    ''' users, when security is off, for the SUPERVISOR user, or when no settings row exists.
    ''' </summary>
    Private Function fp_getModuleEmployeeCtrl(ByVal EmpID As String, _
                                          ByVal ln_ModuleID As Integer) As Boolean
        Try
            Dim lb_AllowedAccess As Boolean

            Dim ls_SQL As String = ""
            Dim ls_Settings As String = ""
            Dim ls_mSettings() As String

            lb_AllowedAccess = True

            If gvi_NumOfPaidUsers < 5 Then
                Return True
            End If

            If Not gb_SecurityOn Then
                Return True
            End If
            If gs_UserID.Trim.ToUpper = "SUPERVISOR" Then
                Return True
            End If
            ' Apostrophes in the employee ID are doubled so the value fits inside the quoted SQL
            ' literal.
            ls_SQL = "SELECT Settings" & _
             " FROM SecurityTable" & _
             " WHERE ModuleID=" & ln_ModuleID & _
             " AND EmployeeID='" & Replace(EmpID, "'", "''") & "';"


            ls_Settings = gf_ExecuteQueryScalar(ls_SQL, Nothing, False)

            If ls_Settings = "" Then
                Return True
            End If

            ' Settings are a "|"-separated list. Modules 1 and 21 read field 11, and module 16
            ' reads field 14, each converted with CBool.
            ls_mSettings = ls_Settings.Split("|"c)

            ' Any other module, or a list too short for the field, falls past the Select. The
            ' Function then returns its default value, False.
            Select Case ln_ModuleID
                Case 1
                    If ls_mSettings.Length > 11 Then
                        lb_AllowedAccess = CBool(ls_mSettings(11))
                        Return lb_AllowedAccess
                    End If
                Case 21
                    If ls_mSettings.Length > 11 Then
                        lb_AllowedAccess = CBool(ls_mSettings(11))
                        Return lb_AllowedAccess
                    End If
                Case 16
                    If ls_mSettings.Length > 14 Then
                        lb_AllowedAccess = CBool(ls_mSettings(14))
                        Return lb_AllowedAccess
                    End If
            End Select

        Catch ex As Exception
            ' A failed query or a field that CBool cannot convert denies access.
            Return False
        End Try
    End Function


    Private Sub gvGANTT_TimelineVisibleDateTimeRangeChanged(sender As Object, e As Infragistics.Win.UltraWinSchedule.VisibleDateTimeRangeChangedEventArgs) Handles gvGANTT.TimelineVisibleDateTimeRangeChanged
        ' Keeps the start of the visible timeline range in fd_LastGanttViewDate whenever the Gantt
        ' scrolls or zooms.
        fd_LastGanttViewDate = e.VisibleDateTimeRange.StartDateTime
    End Sub

    Private Sub cmbDate_EditorSpinButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.SpinButtonClickEventArgs) Handles cmbDate.EditorSpinButtonClick
        Try
            Dim ldt_BeginDate As Date
            Dim ldt_EndDate As Date
            ' NextItem moves the date back by 10 months in Month mode and by 70 days otherwise.
            ' The other button moves forward by the same amount. ldt_EndDate holds the new date.
            If e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.NextItem Then
                ldt_BeginDate = CDate(cmbDate.Value)
                If cmbInterval.Text = "Month" Then
                    ldt_EndDate = DateAdd(DateInterval.Month, -10, ldt_BeginDate)
                Else
                    ldt_EndDate = DateAdd(DateInterval.Day, -10 * 7, ldt_BeginDate)
                End If
            Else
                ldt_BeginDate = CDate(cmbDate.Value)
                If cmbInterval.Text = "Month" Then
                    ldt_EndDate = DateAdd(DateInterval.Month, 10, ldt_BeginDate)
                Else
                    ldt_EndDate = DateAdd(DateInterval.Day, 10 * 7, ldt_BeginDate)
                End If
            End If
            cmbDate.Value = ldt_EndDate
            Call fp_RefreshCalView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbInterval_SelectionChanged(sender As Object, e As System.EventArgs) Handles cmbInterval.SelectionChanged
        ' Changes made while blnIsLoading is set do not refill the calendar.
        If blnIsLoading Then
        Else
            Call fp_RefreshCalView()
        End If
    End Sub

    Private Sub PrintPreviewDlg_Printing(sender As Object, e As Infragistics.Win.Printing.PrintingEventArgs) Handles PrintPreviewDlg.Printing
        Try
            ' Printing uses the main form's shared print dialog. If that dialog is not confirmed,
            ' the preview's print is cancelled and printGanttChart keeps its current printer.
            If frmMain.DefInstance.PrtDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                printGanttChart.PrinterSettings = frmMain.DefInstance.PrtDialog.PrinterSettings()
            Else
                e.Cancel = True
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
