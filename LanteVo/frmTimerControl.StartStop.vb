' Provides the Start, Stop, Show, Close, Log and Log-All actions of a timer-list window, whose
' grid lists open frmTimer windows and keys each row by its "frmHandle" cell. Each action takes
' that handle from a grid row and finds the matching frmTimer by comparing it with the form's
' fs_handle. While gb_NonMdi and gb_TabMdi are both False, the search covers only frmMain's MDI
' children; otherwise it covers the whole Forms collection. Once found, the action is passed to
' that form's own methods (cmdStart_Click, cmdStop_Click, cmdLog_Click). Start and stop also write
' "ON" or "OFF" to the row's Status column in dt, and toggle the toolbar's kStart button to match.
#Region "Imports"
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

#End Region

Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts the timer of the active grid row. If the grid is empty, a new timer is opened first
    ''' so there is something to start.
    ''' </summary>
    Private Sub fp_Start()
        ' Row 0 is activated right after the new timer is opened, so the active-row block below
        ' has a row to work on.
        If gridTimer.Rows.Count = 0 Then
            gf_OpenNewTimer(False, Nothing, False, "", "", "", "")
            gridTimer.Rows(0).Activate()
        End If

        If Not gridTimer.ActiveRow Is Nothing Then
            ' A row with no handle cannot be matched to any frmTimer, so nothing is started and
            ' kStart keeps its current state.
            If gridTimer.ActiveRow.Cells("frmHandle").Value Is DBNull.Value Then
                Exit Sub
            End If
            fp_StartStopTimer(CStr(gridTimer.ActiveRow.Cells("frmHandle").Value), True)
            ' kStart is disabled only after the start request has been passed on, which mirrors
            ' fp_Stop re-enabling it.
            TB.Tools("kStart").SharedProps.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Stops the active row's timer and re-enables kStart. A missing active row or a null handle is
    ''' a silent no-op.
    ''' </summary>
    Private Sub fp_Stop()

        If gridTimer.ActiveRow Is Nothing Then Return

        If gridTimer.ActiveRow.Cells("frmHandle").Value Is DBNull.Value Then
            Return
        End If

        fp_StartStopTimer(CStr(gridTimer.ActiveRow.Cells("frmHandle").Value), False)
        TB.Tools("kStart").SharedProps.Enabled = True
    End Sub

    ''' <summary>
    ''' Sends each toolbar key to its action. Keys that no Case matches are ignored.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kCloseSelected"
                fp_CloseSelected()
            Case "kAlwaysOnTop"
                Dim st As Ultrawintoolbars.stateButtonTool
                st = CType(TB.Tools("kAlwaysOnTop"), Ultrawintoolbars.stateButtonTool)
                ' An owned form stays above its owner, so giving this window frmMain as Owner
                ' keeps it on top of the main window. Clearing Owner detaches it again before
                ' gp_ShowUnownedForm is called.
                If st.Checked Then
                    Me.Owner = frmMain.DefInstance
                Else
                    Me.Owner = Nothing
                    gp_ShowUnownedForm(Me)
                End If
            Case "kShowHideToolbar"
                Dim st As Ultrawintoolbars.stateButtonTool
                st = CType(TB.Tools("kShowHideToolbar"), Ultrawintoolbars.stateButtonTool)
                ' The checked state means "hidden", so checking the button hides the toolbar and
                ' unchecking it shows the toolbar again.
                If st.Checked Then
                    TB.Visible = False
                Else
                    TB.Visible = True
                End If
            Case "kStart"
                fp_Start()
            Case "kStop"
                fp_Stop()
            Case "kClose"
                Me.Close()
            Case "kNew"
                gf_OpenNewTimer(False, Nothing, False, "", "", "", "")
                ' A newly opened timer is not running yet, so Start is made available again even
                ' if it was disabled by an earlier start.
                TB.Tools("kStart").SharedProps.Enabled = True
            Case "kShow"
                fp_ShowTimer()
            Case "kLog"
                fp_Log()
            Case "kLogAll"
                If (gridTimer.Rows.Count > 0) Then
                    ' Button2 (No) is the default, so pressing Enter does not log every timer by
                    ' accident. The prompt only appears when the grid has rows.
                    Dim iMsgboxAns As Integer = MessageBox.Show("Are you sure you want to Log all open timers?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    If (iMsgboxAns = Windows.Forms.DialogResult.Yes) Then
                        fp_LogAll()
                    End If
                End If
            Case "kLogSubmit"
                'If product is Time Lock and version is Lite, exit
                If gs_ProdFlavor = "LITE" Then
                    ' The LITE and BAS flavors end the click here with a message, so fp_LogSubmit
                    ' runs only for other gs_ProdFlavor values.
                    MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                End If

                'If product is time lock and version is Basic, display a msgbox
                If gs_ProdFlavor = "BAS" Then
                    MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                End If

                fp_LogSubmit()
        End Select
    End Sub

    ''' <summary>
    ''' Closes the first selected row's timer. If no row is selected, the active row is selected
    ''' first; if there is no active row either, nothing happens.
    ''' </summary>
    Private Sub fp_CloseSelected()
        'this should close the selected timer
        If gridTimer.Selected.Rows.Count = 0 Then
            If gridTimer.ActiveRow Is Nothing Then
                Exit Sub
            Else
                gridTimer.ActiveRow.Selected = True
            End If
        End If
        Dim ls_FormName As String = Nothing
        Try
            If gridTimer.Selected.Rows.Count > 0 Then
                ' Only Selected.Rows(0) is matched, so when several rows are selected, one timer
                ' is closed per click.
                If gb_NonMdi = False And gb_TabMdi = False Then
                    For Each f In frmMain.DefInstance.MdiChildren
                        If f.Name.ToUpper = "FRMTIMER" Then
                            Dim frmTmr As frmTimer = f
                            ' The window is fully restored, with main window un-minimized, state
                            ' Normal, visible, opaque, shown in the taskbar and in front, before
                            ' Close is called.
                            If frmTmr.fs_handle = gridTimer.Selected.Rows(0).Cells("frmHandle").Value Then
                                If frmMain.DefInstance.WindowState = FormWindowState.Minimized Then
                                    frmMain.DefInstance.WindowState = FormWindowState.Normal
                                End If
                                frmTmr.WindowState = FormWindowState.Normal
                                f.Visible = True
                                ' Form.Opacity is a fraction from 0 to 1, and anything of 1 or
                                ' more is treated as fully opaque, so 100 makes the window fully
                                ' visible.
                                f.Opacity = 100
                                f.ShowInTaskbar = True
                                frmTmr.BringToFront()
                                ' HideWhenClosing is cleared right before Close, so the flag is
                                ' False whenever this path closes the form.
                                frmTmr.HideWhenClosing = False
                                frmTmr.Close()
                                Exit For
                            End If
                        End If
                    Next
                Else
                    ' The same restore-and-close sequence is used outside MDI mode. There is no
                    ' parent window to un-minimize here, so that step is left out.
                    For Each f As Form In Forms
                        If f.Name = ls_FormName Then
                            Exit For
                        End If
                        If f.Name.ToUpper = "FRMTIMER" Then
                            Dim frmTmr As frmTimer = f
                            If frmTmr.fs_handle = gridTimer.Selected.Rows(0).Cells("frmHandle").Value Then
                                frmTmr.WindowState = FormWindowState.Normal
                                f.Visible = True
                                f.Opacity = 100
                                f.ShowInTaskbar = True
                                frmTmr.BringToFront()
                                frmTmr.HideWhenClosing = False
                                frmTmr.Close()
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Brings the active row's timer window into view without changing its running state. If no row
    ''' is active, a message is shown instead.
    ''' </summary>
    Private Sub fp_ShowTimer()
        Dim ls_FormName As String = Nothing

        Try
            If gridTimer.ActiveRow Is Nothing Then
                MsgBox(My.Resources.MsgNothingSelected, MsgBoxStyle.Information, My.Resources.ApplicationName)
                Exit Sub
            End If

            ' Inside MDI mode, the main window is un-minimized first, because an MDI child cannot
            ' be seen while its parent is minimized.
            If gb_NonMdi = False And gb_TabMdi = False Then
                For Each f In frmMain.DefInstance.MdiChildren
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            If frmMain.DefInstance.WindowState = FormWindowState.Minimized Then
                                frmMain.DefInstance.WindowState = FormWindowState.Normal
                            End If
                            frmTmr.WindowState = FormWindowState.Normal
                            f.Visible = True
                            f.Opacity = 100
                            f.ShowInTaskbar = True
                            frmTmr.BringToFront()
                            Exit For
                        End If
                    End If
                Next
            Else
                For Each f As Form In Forms
                    If f.Name = ls_FormName Then
                        Exit For
                    End If
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            frmTmr.WindowState = FormWindowState.Normal
                            f.Visible = True
                            f.Opacity = 100
                            f.ShowInTaskbar = True
                            frmTmr.BringToFront()
                            Exit For
                        End If
                    End If
                Next
            End If


        Catch ex As Exception
            ' Any exception during the search or restore ends the method quietly, with no message.
            Exit Sub
            'Give user a fallback approach instead of erroring, because this might prevent users from closing BQ Toolbar
        End Try
    End Sub

    ''' <summary>
    ''' Logs the active row's timer. The timer is stopped first, then that form's cmdLog_Click is
    ''' called with (False, False).
    ''' </summary>
    Private Sub fp_Log()
        Dim ls_FormName As String = Nothing
        Try
            If gridTimer.ActiveRow Is Nothing Then
                MsgBox(My.Resources.MsgNothingSelected, MsgBoxStyle.Information, My.Resources.ApplicationName)
                Exit Sub
            End If
            ' Logging works on a single timer. With two or more rows selected, the call is refused
            ' instead of logging just the active row.
            If gridTimer.Selected.Rows.Count > 1 Then
                MsgBox("You can log only one row", MsgBoxStyle.Information, My.Resources.ApplicationName)
                Exit Sub
            End If

            ' The timer is stopped before logging so its running state no longer changes during
            ' the log. Status becomes "OFF" and kStart is re-enabled, just as in fp_Stop.
            fp_StartStopTimer(CStr(gridTimer.ActiveRow.Cells("frmHandle").Value), False)
            TB.Tools("kStart").SharedProps.Enabled = True

            If gb_NonMdi = False And gb_TabMdi = False Then
                For Each f In frmMain.DefInstance.MdiChildren
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            ' Exit For stops the search at the first frmTimer whose handle
                            ' matches.
                            frmTmr.cmdLog_Click(False, False)
                            Exit For
                        End If
                    End If
                Next
            Else
                For Each f As Form In Forms
                    If f.Name = ls_FormName Then
                        Exit For
                    End If
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            frmTmr.cmdLog_Click(False, False)
                            Exit For
                        End If
                    End If
                Next
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like fp_Log but calls cmdLog_Click with True as the first argument. It is reached only
    ''' through kLogSubmit, after the product-flavor checks.
    ''' </summary>
    Private Sub fp_LogSubmit()
        Dim ls_FormName As String = Nothing
        Try
            If gridTimer.ActiveRow Is Nothing Then
                MsgBox(My.Resources.MsgNothingSelected, MsgBoxStyle.Information, My.Resources.ApplicationName)
                Exit Sub
            End If
            If gridTimer.Selected.Rows.Count > 1 Then
                MsgBox("You can log only one row", MsgBoxStyle.Information, My.Resources.ApplicationName)
                Exit Sub
            End If

            fp_StartStopTimer(CStr(gridTimer.ActiveRow.Cells("frmHandle").Value), False)
            TB.Tools("kStart").SharedProps.Enabled = True

            If gb_NonMdi = False And gb_TabMdi = False Then
                For Each f In frmMain.DefInstance.MdiChildren
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            ' There is no Exit For here, so the scan goes on after a match and
                            ' calls cmdLog_Click on every frmTimer that has this handle.
                            frmTmr.cmdLog_Click(True, False)
                        End If
                    End If
                Next
            Else
                For Each f As Form In Forms
                    If f.Name = ls_FormName Then
                        Exit For
                    End If
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
                            frmTmr.cmdLog_Click(True, False)
                        End If
                    End If
                Next
            End If


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stops and logs every row's timer in grid order. One summary message is shown if at least one
    ''' of the logs reports a time entry. There is no Try here, so an exception reaches
    ''' TB_ToolClick.
    ''' </summary>
    Private Sub fp_LogAll()
        Dim li As Integer
        Dim lb_TimeEntryAdded As Boolean = False
        Dim ls_FormName As String = Nothing
        ' The upper bound is computed once, when the loop begins, from the row count at that
        ' moment.
        For li = 0 To gridTimer.Rows.Count - 1
            fp_StartStopTimer(CStr(gridTimer.Rows(li).Cells("frmHandle").Value), False)
            TB.Tools("kStart").SharedProps.Enabled = True

            If gb_NonMdi = False And gb_TabMdi = False Then
                For Each f In frmMain.DefInstance.MdiChildren
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.Rows(li).Cells("frmHandle").Value Then
                            ' fb_TEAdded is reset before each cmdLog_Click, so the value read
                            ' afterwards reflects only this timer's log call.
                            frmTmr.fb_TEAdded = False
                            frmTmr.cmdLog_Click(False, True)
                            ' The flag latches: once any timer reports True, later results are not
                            ' read. For example, results False, True, False leave
                            ' lb_TimeEntryAdded True, and the message appears.
                            If Not lb_TimeEntryAdded = True Then
                                lb_TimeEntryAdded = frmTmr.fb_TEAdded
                            End If
                        End If
                    End If
                Next
            Else
                For Each f As Form In Forms
                    If f.Name = ls_FormName Then
                        Exit For
                    End If
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = gridTimer.Rows(li).Cells("frmHandle").Value Then
                            frmTmr.fb_TEAdded = False
                            frmTmr.cmdLog_Click(False, True)
                            If Not lb_TimeEntryAdded = True Then
                                lb_TimeEntryAdded = frmTmr.fb_TEAdded
                            End If
                        End If
                    End If
                Next
            End If

        Next
        ' With no rows, or with no timer reporting an added entry, logging all finishes without
        ' any message.
        If gridTimer.Rows.Count > 0 And lb_TimeEntryAdded = True Then
            MsgBox("Time entries recorded successfully!", MsgBoxStyle.Information, My.Resources.ApplicationName)
        End If
    End Sub

    ''' <summary>
    ''' Runs a start (StartPressed True) or a stop on the frmTimer whose fs_handle equals frmHandle,
    ''' then writes "ON" or "OFF" to that handle's row in dt. If no form matches, nothing is
    ''' changed.
    ''' </summary>
    Private Sub fp_StartStopTimer(ByVal frmHandle As String, ByVal StartPressed As Boolean)
        Dim ls_FormName As String = Nothing
        Try
            ' The search covers the same set of forms as the other actions, chosen by gb_NonMdi
            ' and gb_TabMdi, so a handle is found here whenever the other actions can find it.
            If gb_NonMdi = False And gb_TabMdi = False Then
                For Each f In frmMain.DefInstance.MdiChildren
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = frmHandle Then
                            If StartPressed = True Then
                                frmTmr.cmdStart_Click()
                                ' Status is written to the row that owns frmHandle, which need not
                                ' be the active one.
                                dt.Select("frmHandle = '" & frmHandle & "'")(0)("Status") = "ON"
                            Else
                                frmTmr.cmdStop_Click()
                                ' Select returns an array, and (0) takes the first row whose
                                ' handle matches. If no dt row has this handle, that index raises
                                ' an exception, which the empty Catch below absorbs after the
                                ' timer itself has already been stopped.
                                dt.Select("frmHandle = '" & frmHandle & "'")(0)("Status") = "OFF"
                            End If
                            Exit For
                        End If
                    End If
                Next
            Else
                ' Outside MDI mode, the frmTimer is looked up in the application-wide Forms
                ' collection and given the same start or stop and Status update.
                For Each f As Form In Forms
                    If f.Name = ls_FormName Then
                        Exit For
                    End If
                    If f.Name.ToUpper = "FRMTIMER" Then
                        Dim frmTmr As frmTimer = f
                        If frmTmr.fs_handle = frmHandle Then
                            If StartPressed = True Then
                                frmTmr.cmdStart_Click()
                                dt.Select("frmHandle = '" & frmHandle & "'")(0)("Status") = "ON"
                            Else
                                frmTmr.cmdStop_Click()
                                dt.Select("frmHandle = '" & frmHandle & "'")(0)("Status") = "OFF"
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When this window gains focus, every frmTimer refreshes its data if the project or activity
    ''' stamp has changed since the last refresh.
    ''' </summary>
    Private Sub frmTimerControl_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim ls_FormName As String = Nothing
        Try


            ' A refresh runs when either g_dtProject or g_dtActivity is later than
            ' f_dtLastRefreshed. For example, if the project stamp is later than the last refresh,
            ' every timer is refreshed.
            If f_dtLastRefreshed < g_dtProject _
                Or f_dtLastRefreshed < g_dtActivity Then
                ' The stamp is set to Now before the refresh loop runs, so the next activation
                ' skips the refresh until one of the global stamps moves past it again.
                f_dtLastRefreshed = Now

                If gb_NonMdi = False And gb_TabMdi = False Then
                    For Each f In frmMain.DefInstance.MdiChildren
                        If f.Name.ToUpper = "FRMTIMER" Then
                            Dim frmTmr As frmTimer = f
                            ' Every frmTimer is refreshed, not just the one for the active row,
                            ' and there is no Exit For.
                            frmTmr.fp_AutoRefreshData()
                        End If
                    Next
                Else
                    For Each f As Form In Forms
                        If f.Name = ls_FormName Then
                            Exit For
                        End If
                        If f.Name.ToUpper = "FRMTIMER" Then
                            Dim frmTmr As frmTimer = f
                            frmTmr.fp_AutoRefreshData()
                        End If
                    Next
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub
End Class
