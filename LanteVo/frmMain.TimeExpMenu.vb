' Handles the clicks of the main form's time and expense menu tools, picking the action from the
' clicked tool's key. Most branches follow one pattern: license and permission checks that can end
' the click with a message, then assigning the main form as parent, then showing and restoring a
' child form. The flavor string, paid-user count and security arrays are shared globals read here
' and set elsewhere. The timer branch stores the single timer window it creates in
' gi_TimerControlObject. The last branch reopens timers saved in the registry under the current
' user's ID.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinSchedule

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
#Region " Private Declares "

    'HR Management

#End Region
#Region " Toolbar Event for FYI Interface  "

#End Region
#Region " Time Menu Item Click "


    ''' <summary>
    ''' Every branch ends the click with Exit Sub or by falling through End Select, so nothing runs
    ''' after the Select; a key that matches no case does nothing.
    ''' </summary>
    Public Sub mnuTimeExp(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Select Case e.Tool.Key

            Case "kPTORequest"

                ' Flavors "LITE", "BAS" and "PRO" each get their own message and stop here, so
                ' only another flavor value reaches the permission check and the form.
                If TimeLockRegLic.gs_ProdFlavor = "LITE" Then
                    MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf TimeLockRegLic.gs_ProdFlavor = "BAS" Then
                    MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf TimeLockRegLic.gs_ProdFlavor = "PRO" Then
                    MessageBox.Show(My.Resources.ProMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                    'UPGRADE_WARNING: Couldn't resolve default property of object gi_PTOSec(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ElseIf gb_SecurityOn And (gi_PTOSec(0) = 0 Or gi_MainSec(49) = 0) Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                ' The tool stays disabled while the form opens. The Catch handles any error, so
                ' the re-enable line after End Try is still reached; only the Exit Sub paths above
                ' skip both lines.
                MainMenu.Tools.Item("kPTORequest").SharedProps.Enabled = False

                Try

                    fp_AssignParent(frmNewPTO)
                    frmNewPTO.Show()

                    ' Show does not restore a minimized form, so its WindowState is set back to
                    ' Normal here. An already visible form is raised instead.
                    If frmNewPTO.WindowState = FormWindowState.Minimized Then
                        frmNewPTO.WindowState = FormWindowState.Normal
                    ElseIf frmNewPTO.Visible Then
                        frmNewPTO.BringToFront()
                    End If

                    Refresh()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                MainMenu.Tools.Item("kPTORequest").SharedProps.Enabled = True

            Case "kPTO"

                ' Same flavor and permission gate as the request branch above, with the same
                ' arrays and indices.
                If TimeLockRegLic.gs_ProdFlavor = "LITE" Then
                    MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf TimeLockRegLic.gs_ProdFlavor = "BAS" Then
                    MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf TimeLockRegLic.gs_ProdFlavor = "PRO" Then
                    MessageBox.Show(My.Resources.ProMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                    'UPGRADE_WARNING: Couldn't resolve default property of object gi_PTOSec(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ElseIf gb_SecurityOn And (gi_PTOSec(0) = 0 Or gi_MainSec(49) = 0) Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                MainMenu.Tools.Item("kPTO").SharedProps.Enabled = False

                Try

                    fp_AssignParent(frmPTO)
                    frmPTO.Show()

                    If frmPTO.WindowState = FormWindowState.Minimized Then
                        frmPTO.WindowState = FormWindowState.Normal
                    ElseIf frmPTO.Visible Then
                        frmPTO.BringToFront()
                    End If

                    Refresh()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                MainMenu.Tools.Item("kPTO").SharedProps.Enabled = True

            Case "kNavTE"
                ' Opens the navigator named by the string; the empty second argument is passed
                ' through as it stands.
                fp_LoadNavigator("frmNavTE", "")

            Case "mnuCalendarView"

                ' The tool disabled here is keyed "kCalView", not the case key; the same key is
                ' enabled again at the end of the branch.
                MainMenu.Tools.Item("kCalView").SharedProps.Enabled = False

                Refresh()

                ' DefInstance can return Nothing; then no form opens, but the tool is still
                ' re-enabled below.
                Dim calView As frmCalView = frmCalView.DefInstance
                If calView IsNot Nothing Then
                    fp_AssignParent(calView)
                    Call calView.Show()

                    If calView.WindowState = FormWindowState.Minimized Then
                        calView.WindowState = FormWindowState.Normal
                    End If

                    calView.BringToFront()
                End If

                MainMenu.Tools.Item("kCalView").SharedProps.Enabled = True

            Case "mnuSheetView"

                ' Same DefInstance pattern as the calendar branch, with the tool keyed "kTE".
                MainMenu.Tools.Item("kTE").SharedProps.Enabled = False

                Refresh()

                Dim timeCard As frmTimeCard = frmTimeCard.DefInstance
                If timeCard IsNot Nothing Then
                    fp_AssignParent(timeCard)
                    Call timeCard.Show()

                    If timeCard.WindowState = FormWindowState.Minimized Then
                        timeCard.WindowState = FormWindowState.Normal
                    End If

                    timeCard.BringToFront()
                End If

                MainMenu.Tools.Item("kTE").SharedProps.Enabled = True

            Case "mnuProjectsExpense"

                'UPGRADE_WARNING: Couldn't resolve default property of object gi_ExpLogSec(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If gb_SecurityOn And (gi_ExpLogSec(0) = 0 Or gi_ExpLogSec(31) = 0 Or gi_MainSec(10) = 0) Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                MainMenu.Tools.Item("kEL").SharedProps.Enabled = False

                Refresh()

                Dim expLog As frmExpLog = frmExpLog.DefInstance
                If expLog IsNot Nothing Then
                    fp_AssignParent(expLog)
                    Call expLog.Show()
                    If expLog.WindowState = FormWindowState.Minimized Then
                        expLog.WindowState = FormWindowState.Normal
                    End If

                    expLog.BringToFront()
                End If

                MainMenu.Tools.Item("kEL").SharedProps.Enabled = True


            Case "mnuViewTimer"

                ' A paid-user count of exactly 1 gets the lite message before any permission
                ' check.
                If gvi_NumOfPaidUsers = 1 Then
                    MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                ElseIf gi_TimerSec(0) = 0 And gb_SecurityOn Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                Dim myTimerControl As frmTimerControl

                Try

                    ' A timer control loaded as an MDI child is brought to the front by IsLoaded, one
                    ' loaded as a window of its own below. gi_TimerControlObject also blocks a second
                    ' instance when IsLoaded does not find one.
                    If IsLoaded("frmTimerControl", True) = True Then
                    ElseIf gi_TimerControlObject Is Nothing Then

                        ' Reached only when IsLoaded found no timer control and none is stored, so
                        ' each new timer window is created here.
                        myTimerControl = New frmTimerControl()

                        ' Concatenating "" turns a missing setting into an empty string, which is
                        ' then treated as "0".
                        Dim vTimerDisplay = GetRegistrySettings.gf_GetRegistryPrefs("frmTimer", "TIMERASMDI") & ""
                        If vTimerDisplay = "" Then
                            vTimerDisplay = "0"
                        End If

                        ' Example: gb_NonMdi False, gb_TabMdi True and setting "0" give a taskbar
                        ' window. With gb_TabMdi False or any other setting value, the timer
                        ' becomes an MDI child. An MDI child cannot stay on top, so TopMost is
                        ' cleared and the always-on-top button is unchecked and disabled.
                        If gb_NonMdi = False Then
                            If gb_TabMdi = False Or vTimerDisplay <> "0" Then
                                fp_AssignParent(myTimerControl)
                                myTimerControl.TopMost = False
                                CType(myTimerControl.TB.Tools.Item("kAlwaysOnTop"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                                myTimerControl.TB.Tools.Item("kAlwaysOnTop").SharedProps.Enabled = False
                            Else
                                myTimerControl.ShowInTaskbar = True
                            End If
                        Else
                            myTimerControl.ShowInTaskbar = True
                        End If

                        ' The window is always placed relative to the first screen in
                        ' Screen.AllScreens, whatever monitor the main form is on.
                        Dim newScreen() As Screen = Screen.AllScreens
                        gp_setFormLocation(myTimerControl, newScreen(0))
                        myTimerControl.Show()
                        myTimerControl.BringToFront()

                        ' Stored only after Show succeeds, so a failure above leaves the field
                        ' Nothing and the next click tries again.
                        gi_TimerControlObject = myTimerControl

                    Else
                        ' A stored timer window that IsLoaded did not find is shown again through
                        ' the unowned-form routine, not re-created.
                        gp_ShowUnownedForm(gi_TimerControlObject)
                    End If

                    ' Resets the wait cursor on every path that ends without an error; the Catch
                    ' path does not reach this line.
                    Cursor.Current = System.Windows.Forms.Cursors.Default

                Catch ex As Exception
                    MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Case "kReviewer"

                'Must be over Basic to use Reviewer
                If gvi_NumOfPaidUsers = 1 Then
                    MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                ElseIf gvi_NumOfPaidUsers < 5 Then
                    MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                ElseIf Not TimeLockRegLic.gs_ProdFlavor = "ENT" Then
                    MsgBox(My.Resources.ProMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                End If

                MainMenu.Tools.Item("kReviewer").SharedProps.Enabled = False

                Try

                    fp_AssignParent(frmReviewer)
                    ' The shared connection is handed to the reviewer before Show, so it is in
                    ' place by the time the form loads.
                    frmReviewer.myConn = cnGlobal
                    frmReviewer.Show()

                    If frmReviewer.WindowState = FormWindowState.Minimized Then
                        frmReviewer.WindowState = FormWindowState.Normal
                    ElseIf frmReviewer.Visible Then
                        frmReviewer.BringToFront()
                    End If

                    Refresh()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                MainMenu.Tools.Item("kReviewer").SharedProps.Enabled = True

            Case "kSimpleTC"

                'UPGRADE_WARNING: Couldn't resolve default property of object gi_TimeEntrySec(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If (gi_TimeEntrySec(0) = 0 Or gi_TimeEntrySec(32) = 0) And gb_SecurityOn And gs_UserID.Trim.ToUpper <> "SUPERVISOR" Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                ' Shown without the minimized-state handling the other branches use; BringToFront
                ' raises it if already open.
                fp_AssignParent(frmSimpleTC)
                frmSimpleTC.Show()
                frmSimpleTC.BringToFront()

            Case "kSimpleEL"

                'UPGRADE_WARNING: Couldn't resolve default property of object gi_ExpLogSec(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If (gi_ExpLogSec(0) = 0 Or gi_ExpLogSec(32) = 0) And gb_SecurityOn And gs_UserID.Trim.ToUpper <> "SUPERVISOR" Then
                    MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
                fp_AssignParent(frmSimpleEL)
                frmSimpleEL.Show()
                frmSimpleEL.BringToFront()

            Case "kOpenUnsavedTimers"

                Try

                    Dim xName As String = "SOFTWARE\BRINOMEX\BQ2013\frmTimer\" & gs_UserID
                    ' CreateSubKey opens the per-user key, or creates it when absent, so a first
                    ' run finds zero subkeys and opens no timers.
                    Using myRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(xName)
                    ' The count is converted to Int16, so the loop handles at most 32767 subkeys
                    ' before the conversion overflows.
                    Dim keyCount As Int16 = CType(myRegKey.SubKeyCount, Int16)

                    If keyCount > 0 Then

                        Dim RegkeyNames() As String = myRegKey.GetSubKeyNames

                        For idx As Int16 = 0 To keyCount - 1

                            ' Subkeys whose name begins with this session's ID, compared
                            ' case-insensitively, belong to timers already running in this session
                            ' and are skipped. Each other subkey name is passed to gf_OpenNewTimer
                            ' to reopen that saved timer.
                            If RegkeyNames(idx).ToUpper.StartsWith(frmTimer.fg_SessionID.ToString.ToUpper) Then

                            Else
                                gf_OpenNewTimer(True, RegkeyNames(idx), False, "", "", "", "")

                            End If

                        Next

                    End If

                    myRegKey.Close()
                    End Using

                Catch ex As Exception
                    ' Any registry or timer-opening error stops the loop at that subkey, so timers
                    ' after it stay closed for this click.
                    MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

        End Select

    End Sub

#End Region


End Class
