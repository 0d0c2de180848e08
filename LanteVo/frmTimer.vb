' A stopwatch form for one employee, project and activity. The counted time is fts_Counted plus
' the stretch since fd_RunStart while running, and pnlTime shows it on every tmrClock tick.
' fp_KeepState writes the fields and the whole seconds into a per-user registry subkey named by
' fs_handle, or removes that subkey when under one second is counted. It runs on start, on stop,
' on every tenth tick and after field edits. A timer built with pb_Unsaved reads such a subkey and
' deletes it, then writes its state under its own new handle. cmdLog_Click validates the choices,
' inserts a TimeEntry with the counted hours and resets the count. fp_UpdateControl mirrors each
' change to the control panel.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports LanteVo.BQTimeEntry

''' <summary>
''' A stopwatch for one piece of work: an employee, project, activity, description and memo, and
''' the time counted while it runs. Its state is kept in the registry under
''' HKCU\SOFTWARE\BRINOMEX\BQ2013\frmTimer\&lt;user&gt;\&lt;fs_handle&gt; while it holds time, so a timer
''' left open when the program ends is offered again as an unsaved timer. Logging writes the
''' counted hours into TimeEntry and starts the count again from zero. The timer control panel
''' (gi_TimerControlObject) lists every timer and is kept up to date from here.
''' </summary>
Partial Public Class frmTimer
    Inherits System.Windows.Forms.Form

    ''' <summary>This program session; its timers' registry keys begin with it.</summary>
    Public Shared ReadOnly fg_SessionID As Guid = Guid.NewGuid
    ''' <summary>
    ''' Number of timers loaded and not yet closed: incremented in Load and decremented in
    ''' FormClosed.
    ''' </summary>
    Private Shared si_OpenTimers As Integer
    ''' <summary>
    ''' Result of the last constructor's list check, read by callers through NoRecords.
    ''' </summary>
    Private Shared sb_NoRecords As Boolean
    ''' <summary>
    ''' Set in the constructor before this timer counts itself, so it reflects only other open
    ''' timers.
    ''' </summary>
    Private Shared sb_InstanceIsOn As Boolean

    ''' <summary>The key of this timer in the control panel and in the registry.</summary>
    Friend fs_handle As String
    ''' <summary>While the control panel is open, closing the window only hides it.</summary>
    Friend HideWhenClosing As Boolean = True
    ''' <summary>Set when the last cmdLog_Click wrote a time entry.</summary>
    Friend fb_TEAdded As Boolean
    ''' <summary>eFormState.CancelEnabled after the user cancelled closing.</summary>
    Friend fi_ClosingState As Integer
    ''' <summary>DCAA compliance is on (a DCAA password is set): time is recorded by each employee for himself.</summary>
    Friend fb_DCAA_CMPT As Boolean
    ''' <summary>Security limits the user to his own timers.</summary>
    Friend fb_LimitEditingtoSelf As Boolean

    ''' <summary>
    ''' Time from earlier runs. fp_Elapsed adds the current run while fb_Running is set.
    ''' </summary>
    Private fts_Counted As TimeSpan
    ''' <summary>
    ''' Start of the current run; only meaningful while fb_Running is True.
    ''' </summary>
    Private fd_RunStart As Date
    ''' <summary>
    ''' Date.MinValue means the timer hasn't started since the last log. The first start becomes the
    ''' entry's start time and date.
    ''' </summary>
    Private fd_FirstStart As Date = Date.MinValue
    Private fb_Running As Boolean
    ''' <summary>
    ''' While True, fp_Changed does nothing. Load clears it just before its own fp_KeepState.
    ''' </summary>
    Private fb_Loading As Boolean = True
    ''' <summary>
    ''' pb_Start is kept until Load, because the clock starts only once the form exists.
    ''' </summary>
    Private fb_StartOnLoad As Boolean
    ''' <summary>
    ''' Counts ticks so that state is written on ticks 1, 11, 21 and so on.
    ''' </summary>
    Private fi_Ticks As Integer
    Private fdt_Emp As DataTable
    Private fdt_Proj As DataTable
    Private fdt_AC As DataTable

    ''' <summary>True when the last timer built found no employee, project or activity to time.</summary>
    Public Shared ReadOnly Property NoRecords() As Boolean
        Get
            Return sb_NoRecords
        End Get
    End Property

    ''' <summary>True when another timer was open when the last timer was built.</summary>
    Public Shared ReadOnly Property InstanceIsOn() As Boolean
        Get
            Return sb_InstanceIsOn
        End Get
    End Property

    ''' <summary>
    ''' pb_Unsaved with ps_RegKey reopens the unsaved timer kept under that registry subkey; the
    ''' other arguments preset the timer and pb_Start starts it as soon as it is shown.
    ''' </summary>
    Public Sub New(ByVal pb_Unsaved As Boolean, ByVal ps_RegKey As String, Optional ByVal pb_Start As Boolean = False,
                   Optional ByVal ps_ProjectID As String = "", Optional ByVal ps_ActivityID As String = "",
                   Optional ByVal ps_EmployeeID As String = "", Optional ByVal ps_Description As String = "")
        MyBase.New()
        InitializeComponent()

        ' Read before si_OpenTimers changes, because this timer is counted only in Load.
        sb_InstanceIsOn = si_OpenTimers > 0
        ' The handle is the session GUID, "_", then 32 hex digits of a new GUID. All keys of one
        ' session share the prefix.
        fs_handle = fg_SessionID.ToString & "_" & Guid.NewGuid.ToString("N")
        lblEmp.Text = gs_Employee_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
        lblAC.Text = gs_ActivityCode_CusLabels(0) & ":"
        ' Any non-empty DCAA password setting turns this on; it narrows the employee list in
        ' fp_FillCombos.
        fb_DCAA_CMPT = (gf_GetSettings("GENERAL", "DCAAPASSWORD", "String", "") & "") <> ""
        ' Self-limiting applies when security is on, timer right 3 is 0 and the user isn't
        ' SUPERVISOR.
        fb_LimitEditingtoSelf = gb_SecurityOn AndAlso gi_TimerSec(3) = 0 AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR"

        Try
            ' A failed load is reported, and fdt_Emp may stay Nothing, which the next check allows
            ' for.
            fp_FillCombos()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
        ' Each list needs at least one row. Otherwise the constructor stops here with the fields
        ' unset, and the caller can read NoRecords.
        sb_NoRecords = fdt_Emp Is Nothing OrElse fdt_Emp.Rows.Count = 0 OrElse fdt_Proj.Rows.Count = 0 OrElse fdt_AC.Rows.Count = 0
        If sb_NoRecords Then
            MessageBox.Show("A timer needs at least one active " & gs_Employee_CusLabels(0) & ", " & gs_Project_CusLabels(0) & " and " & gs_ActivityCode_CusLabels(0) & ".", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Order matters: the signed-in user is the default, registry values override it, and
        ' explicit arguments override both.
        If TEData.InList(fdt_Emp, "EmployeeID", gs_UserID) Then cmbEmp.Value = gs_UserID
        If pb_Unsaved AndAlso ps_RegKey & "" <> "" Then fp_ReadRegistry(ps_RegKey)
        If ps_EmployeeID & "" <> "" Then cmbEmp.Value = ps_EmployeeID
        If ps_ProjectID & "" <> "" Then
            cmbProj.Value = ps_ProjectID
            ' cmbprojDumy is bound to the same project table and given the same value wherever the
            ' project is set here.
            cmbprojDumy.Value = ps_ProjectID
        End If
        If ps_ActivityID & "" <> "" Then cmbAC.Value = ps_ActivityID
        If ps_Description & "" <> "" Then txtDesc.Text = ps_Description
        fb_StartOnLoad = pb_Start
        ' Shows 00:00:00 unless fp_ReadRegistry restored counted seconds.
        pnlTime.Text = fp_TimeText()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Lists"

    Private Sub fp_FillCombos()
        ' The employee list is limited when either DCAA mode or self-limiting is on.
        fdt_Emp = TEData.EmployeeList(cnGlobal, fb_DCAA_CMPT OrElse fb_LimitEditingtoSelf)
        fdt_Proj = TEData.ProjectList(cnGlobal)
        fdt_AC = TEData.ActivityList(cnGlobal)
        TEData.BindCombo(cmbEmp, fdt_Emp, "EmployeeID")
        TEData.BindCombo(cmbProj, fdt_Proj, "ProjectID")
        TEData.BindCombo(cmbprojDumy, fdt_Proj, "ProjectID")
        TEData.BindCombo(cmbAC, fdt_AC, "ActivityID")
    End Sub

    ''' <summary>Reloads the lists after their records changed, keeping the chosen values.</summary>
    Friend Sub fp_AutoRefreshData()
        ' The chosen values are read before rebinding, so they can be restored afterwards if still
        ' listed.
        Dim lo_Emp As Object = cmbEmp.Value
        Dim lo_Proj As Object = cmbProj.Value
        Dim lo_AC As Object = cmbAC.Value
        Try
            fp_FillCombos()
        Catch ex As Exception
            ' If the refill fails, the method returns without touching the chosen values.
            Exit Sub
        End Try
        ' A value missing from the refreshed list is cleared instead of kept.
        cmbEmp.Value = If(TEData.InList(fdt_Emp, "EmployeeID", lo_Emp), lo_Emp, Nothing)
        cmbProj.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Proj), lo_Proj, Nothing)
        ' The mirror combo follows the project result, including a cleared one.
        cmbprojDumy.Value = cmbProj.Value
        cmbAC.Value = If(TEData.InList(fdt_AC, "ActivityID", lo_AC), lo_AC, Nothing)
    End Sub

    ''' <summary>A typed key that is in the list becomes the value; anything else is cleared.</summary>
    Private Sub fp_CheckCombo(ByVal pCombo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal pList As DataTable, ByVal pKey As String)
        ' Typed text is matched against the key column ignoring case. Typing "abc" where the list
        ' holds "ABC" sets the value to "ABC".
        Dim ls_Text As String = pCombo.Text & ""
        ' Empty text clears the value.
        If ls_Text = "" Then
            pCombo.Value = Nothing
            Exit Sub
        End If
        For Each lo_Row As DataRow In pList.Rows
            If String.Equals(lo_Row(pKey) & "", ls_Text, StringComparison.OrdinalIgnoreCase) Then
                pCombo.Value = lo_Row(pKey)
                Exit Sub
            End If
        Next
        ' With no text match, the current value survives only if it is still listed; otherwise
        ' both value and text are cleared.
        If Not TEData.InList(pList, pKey, pCombo.Value) Then
            pCombo.Value = Nothing
            pCombo.Text = ""
        End If
    End Sub

    Friend Sub cmbEmp_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.AfterCloseUp
        fp_Changed()
    End Sub

    Friend Sub cmbEmp_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEmp.Leave
        ' Typed text is validated on leaving, before the state is written and mirrored.
        fp_CheckCombo(cmbEmp, fdt_Emp, "EmployeeID")
        fp_Changed()
    End Sub

    Friend Sub cmbProj_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProj.AfterCloseUp
        ' Keeps the mirror combo equal to the chosen project.
        cmbprojDumy.Value = cmbProj.Value
        fp_Changed()
    End Sub

    Friend Sub cmbProj_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProj.Leave
        fp_CheckCombo(cmbProj, fdt_Proj, "ProjectID")
        cmbprojDumy.Value = cmbProj.Value
        fp_Changed()
    End Sub

    Friend Sub cmbAC_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAC.AfterCloseUp
        fp_Changed()
    End Sub

    Friend Sub cmbAC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAC.Leave
        fp_CheckCombo(cmbAC, fdt_AC, "ActivityID")
        fp_Changed()
    End Sub

    Private Sub txtDesc_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesc.Leave, txtMemo.Leave
        ' Description and memo edits are written to the registry and the panel when focus leaves
        ' them.
        fp_Changed()
    End Sub

#End Region

#Region "Clock"

    Private Function fp_Elapsed() As TimeSpan
        ' Example: 10 minutes counted earlier plus a run started 5 minutes ago gives 15 minutes.
        If fb_Running Then Return fts_Counted + (Now - fd_RunStart)
        Return fts_Counted
    End Function

    ''' <summary>Hours, minutes and seconds joined by the culture's time separator, e.g. 01:05:09.</summary>
    Private Function fp_TimeText() As String
        Dim lts_Time As TimeSpan = fp_Elapsed()
        Dim ls_Sep As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
        ' Hours come from floored TotalHours, so time past a day keeps counting up, e.g. 26:03:00,
        ' instead of wrapping. The "00" format pads single digits.
        Return CInt(Math.Floor(lts_Time.TotalHours)).ToString("00") & ls_Sep & lts_Time.Minutes.ToString("00") & ls_Sep & lts_Time.Seconds.ToString("00")
    End Function

    Friend Sub cmdStart_Click()
        ' The guard matters because a second start would reset fd_RunStart and drop the running
        ' stretch, which is not yet in fts_Counted.
        If fb_Running Then Exit Sub
        fb_Running = True
        fd_RunStart = Now
        ' Only the first start since the last log is kept as the entry's start.
        If fd_FirstStart = Date.MinValue Then fd_FirstStart = fd_RunStart
        tmrClock.Start()
        fp_SetTools()
        fp_KeepState()
        fp_UpdateControl(False)
    End Sub

    Friend Sub cmdStop_Click()
        If Not fb_Running Then Exit Sub
        ' The running stretch is folded into fts_Counted before fb_Running is cleared, because
        ' fp_Elapsed reads fb_Running.
        fts_Counted = fp_Elapsed()
        fb_Running = False
        tmrClock.Stop()
        pnlTime.Text = fp_TimeText()
        fp_SetTools()
        fp_KeepState()
        fp_UpdateControl(False)
    End Sub

    Private Sub fp_SetTools()
        ' Exactly one of Start and Stop is enabled, matching fb_Running.
        TB.Tools("kStart").SharedProps.Enabled = Not fb_Running
        TB.Tools("kStop").SharedProps.Enabled = fb_Running
    End Sub

    Private Sub tmrClock_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClock.Tick
        pnlTime.Text = fp_TimeText()
        fp_UpdateControl(True)
        fi_Ticks += 1
        ' With fi_Ticks starting at 0, the first write comes on the first tick after a start, then
        ' on every tenth tick.
        If fi_Ticks Mod 10 = 1 Then fp_KeepState()
    End Sub

    Private Sub fp_Changed()
        ' Field changes during construction and loading are not written or mirrored.
        If fb_Loading Then Exit Sub
        fp_KeepState()
        fp_UpdateControl(False)
    End Sub

    ''' <summary>Mirrors this timer in the control panel's row; pb_Clock updates only the time and status.</summary>
    Private Sub fp_UpdateControl(ByVal pb_Clock As Boolean)
        ' Without an open control panel there is nothing to mirror.
        If gi_TimerControlObject Is Nothing Then Exit Sub
        Try
            ' pb_Clock True marks a tick update. A failure in the panel is ignored so the timer
            ' keeps working.
            CType(gi_TimerControlObject, frmTimerControl).fp_UpdateRow(cmbProj.Value & "", cmbAC.Value & "", txtDesc.Text, pnlTime.Text,
                If(fb_Running, "ON", "OFF"), fs_handle, txtMemo.Rtf, pb_Clock, cmbEmp.Value & "",
                TB.Tools("kStart").SharedProps.Enabled, TB.Tools("kStop").SharedProps.Enabled)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Registry"

    Private Shared Function fp_UserKeyPath() As String
        ' Keys sit under the current user's hive and the signed-in user's name, so each user sees
        ' only their own timers.
        Return "SOFTWARE\BRINOMEX\BQ2013\frmTimer\" & gs_UserID
    End Function

    ''' <summary>Keeps the timer in the registry while it holds time, and drops it otherwise.</summary>
    Private Sub fp_KeepState()
        Try
            ' Under one second is not worth keeping, so the subkey is removed. A fresh or
            ' just-logged timer therefore leaves no key.
            If fp_Elapsed().TotalSeconds < 1 Then
                fp_DeleteRegistry()
                Exit Sub
            End If
            ' CreateSubKey opens the subkey or creates it; each call overwrites all the values.
            Using lo_Key As RegistryKey = Registry.CurrentUser.CreateSubKey(fp_UserKeyPath() & "\" & fs_handle)
                lo_Key.SetValue("EmployeeID", cmbEmp.Value & "")
                lo_Key.SetValue("ProjectID", cmbProj.Value & "")
                lo_Key.SetValue("ActivityID", cmbAC.Value & "")
                lo_Key.SetValue("Description", txtDesc.Text)
                lo_Key.SetValue("Memo", If(txtMemo.Text.Trim = "", "", txtMemo.Rtf))
                ' Stored as floored whole seconds in text: 90.7 seconds becomes "90", and the
                ' fraction is lost on restore.
                lo_Key.SetValue("Seconds", CLng(Math.Floor(fp_Elapsed().TotalSeconds)).ToString)
                ' The "o" round-trip format is parsed back with RoundtripKind in fp_ReadRegistry.
                ' It is empty when the timer never started.
                lo_Key.SetValue("FirstStart", If(fd_FirstStart = Date.MinValue, "", fd_FirstStart.ToString("o")))
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fp_DeleteRegistry()
        Try
            ' Passing False means a missing subkey raises no error.
            Registry.CurrentUser.DeleteSubKeyTree(fp_UserKeyPath() & "\" & fs_handle, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Takes over an unsaved timer: its values are read and its old key is removed.</summary>
    Private Sub fp_ReadRegistry(ByVal ps_Key As String)
        ' ps_Key is relative to the current user's path.
        Dim ls_Path As String = fp_UserKeyPath() & "\" & ps_Key
        Try
            Using lo_Key As RegistryKey = Registry.CurrentUser.OpenSubKey(ls_Path)
                If lo_Key Is Nothing Then Exit Sub
                Dim ls_Value As String = lo_Key.GetValue("EmployeeID", "") & ""
                ' Restored IDs are applied only if still in the current lists; otherwise the
                ' constructor's defaults stay.
                If TEData.InList(fdt_Emp, "EmployeeID", ls_Value) Then cmbEmp.Value = ls_Value
                ls_Value = lo_Key.GetValue("ProjectID", "") & ""
                If TEData.InList(fdt_Proj, "ProjectID", ls_Value) Then
                    cmbProj.Value = ls_Value
                    cmbprojDumy.Value = ls_Value
                End If
                ls_Value = lo_Key.GetValue("ActivityID", "") & ""
                If TEData.InList(fdt_AC, "ActivityID", ls_Value) Then cmbAC.Value = ls_Value
                txtDesc.Text = lo_Key.GetValue("Description", "") & ""
                ls_Value = lo_Key.GetValue("Memo", "") & ""
                Try
                    ' The memo is stored as RTF; text that isn't valid RTF is shown as plain text
                    ' instead.
                    txtMemo.Rtf = ls_Value
                Catch ex As Exception
                    txtMemo.Text = ls_Value
                End Try
                ' A missing value reads as "0", which gives zero counted time.
                fts_Counted = TimeSpan.FromSeconds(Val(lo_Key.GetValue("Seconds", "0") & ""))
                ls_Value = lo_Key.GetValue("FirstStart", "") & ""
                If ls_Value <> "" Then fd_FirstStart = Date.Parse(ls_Value, Nothing, Globalization.DateTimeStyles.RoundtripKind)
            End Using
            ' The old key is deleted only after every value was read. An exception above skips
            ' this, leaving the key for another try.
            Registry.CurrentUser.DeleteSubKeyTree(ls_Path, False)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Log"

    ''' <summary>
    ''' Stops the timer and records its hours as a time entry of today's date (the date it was
    ''' first started); pb_Submit submits it for approval. With pb_LogAll the success message is
    ''' left to the caller. On success the count starts again from zero.
    ''' </summary>
    Friend Sub cmdLog_Click(ByVal pb_Submit As Boolean, ByVal pb_LogAll As Boolean)
        ' Stopping first fixes the elapsed time, so validation and the hours that are written see
        ' the same value.
        cmdStop_Click()
        ' Cleared so a caller such as FormClosing sees only this call's outcome.
        fb_TEAdded = False
        ' Typed values are checked against the lists before the empty-value checks below.
        fp_CheckCombo(cmbEmp, fdt_Emp, "EmployeeID")
        fp_CheckCombo(cmbProj, fdt_Proj, "ProjectID")
        fp_CheckCombo(cmbAC, fdt_AC, "ActivityID")

        Dim ls_Msg As String = ""
        Dim ls_Value As String
        If cmbEmp.Value & "" = "" Then
            ls_Msg = "Please select " & gs_Employee_CusLabels(0) & " first."
        ElseIf cmbProj.Value & "" = "" Then
            ls_Msg = "Please select " & gs_Project_CusLabels(0) & " first."
        ElseIf cmbAC.Value & "" = "" Then
            ls_Msg = "Please select " & gs_ActivityCode_CusLabels(0) & " first."
        ElseIf fp_Elapsed().TotalSeconds < 1 Then
            ' Under one second is refused unless the ALLOW_ZEROHOUR_ENTRY setting is non-empty and
            ' converts to True.
            ls_Value = gf_GetSettings("FRMTIMECARD", "ALLOW_ZEROHOUR_ENTRY", "String", "") & ""
            If ls_Value.Trim = "" OrElse Not CBool(ls_Value) Then ls_Msg = " Zero hour Time Entry is not allowed."
        End If
        If ls_Msg = "" AndAlso txtMemo.Text.Trim = "" Then
            ' The memo requirement is checked only when everything else passed and the memo is
            ' blank. A non-zero TEMemoRequired on the project refuses the entry.
            ls_Value = TEData.Scalar(cnGlobal, "SELECT TEMemoRequired FROM Project WHERE ProjectID = ?", cmbProj.Value & "") & ""
            If ls_Value <> "" AndAlso Val(ls_Value) <> 0 Then
                ls_Msg = "Time entry was not saved because the " & gs_Project_CusLabels(0) & " setting " & vbCrLf & "requires a memo for each time entry. "
            End If
        End If
        ' On any refusal the count and registry key stay, so the user can fix the fields and log
        ' again.
        If ls_Msg <> "" Then
            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            Dim te As TimeEntry = TEData.NewTimeEntry(cnGlobal, cmbEmp.Value & "", cmbProj.Value & "", cmbAC.Value & "")
            ' Hours are rounded to 4 decimals: 1 h 5 min 9 s is 3909 s, which becomes 1.0858 h.
            Dim ld_Hours As Double = Math.Round(fp_Elapsed().TotalHours, 4)
            te.Description = txtDesc.Text
            te.Memo = If(txtMemo.Text.Trim = "", "", txtMemo.Rtf)
            te.aHours = ld_Hours
            te.TEHours = ld_Hours
            ' The entry is dated by its first start, so a run crossing midnight is dated the day
            ' it began.
            te.StartTime = If(fd_FirstStart = Date.MinValue, Now, fd_FirstStart)
            te.StopTime = Now
            te.TEDate = te.StartTime.Date
            te.IsApproved = 0
            ' Submit gives ApprovalStatus 1; a plain log gives 0.
            te.ApprovalStatus = If(pb_Submit, 1, 0)
            If te.InsertTimeEntry() Then
                fb_TEAdded = True
                WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Time Entry ~" & Chr(246) & "~New~" & Chr(246) & "~" &
                    CStr(te.TEDate) & ":" & te.EmployeeID & ":" & te.ProjectID & ":" & te.ActivityID & ":" & CStr(te.TEHours))
                ' After a successful insert, the count, first start, display, registry key and
                ' panel row are all reset. On failure they are kept for another try.
                fts_Counted = TimeSpan.Zero
                fd_FirstStart = Date.MinValue
                pnlTime.Text = fp_TimeText()
                fp_DeleteRegistry()
                fp_UpdateControl(False)
                ' With pb_LogAll the caller shows its own message.
                If Not pb_LogAll Then
                    MessageBox.Show(gs_TimeEntry_CusLabels(0) & " saved successfully.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(te.ReturnMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

#End Region

#Region "Form"

    Private Sub frmTimer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Counted here, not in the constructor, so InstanceIsOn for the next timer covers only
        ' loaded timers.
        si_OpenTimers += 1
        Try
            If mdlMain.Forms IsNot Nothing Then mdlMain.Forms.Add(Me)
        Catch ex As Exception
        End Try
        ' TopMost is offered only for a window that isn't an MDI child.
        If Me.MdiParent IsNot Nothing Then chkTopmost.Enabled = False
        ' With security on and timer right 1 at 0, both log tools are disabled.
        If gb_SecurityOn AndAlso gi_TimerSec(1) = 0 Then
            TB.Tools("kLog").SharedProps.Enabled = False
            TB.Tools("kLogSubmit").SharedProps.Enabled = False
        End If
        fp_SetTools()
        If gi_TimerControlObject IsNot Nothing Then
            Try
                ' The panel gets a row for this handle, starting as OFF.
                CType(gi_TimerControlObject, frmTimerControl).fp_AddTimer(cmbProj.Value & "", cmbAC.Value & "", txtDesc.Text, pnlTime.Text,
                    "OFF", fs_handle, txtMemo.Rtf, cmbEmp.Value & "")
            Catch ex As Exception
            End Try
        End If
        ' Cleared before fp_KeepState, which writes a restored timer under its new handle, or
        ' nothing if under one second is counted.
        fb_Loading = False
        fp_KeepState()
        ' Starts only now, after the tools and panel row exist.
        If fb_StartOnLoad Then cmdStart_Click()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kStart"
                cmdStart_Click()
            Case "kStop"
                cmdStop_Click()
            Case "kLog"
                cmdLog_Click(False, False)
            Case "kLogSubmit"
                ' Submitting is refused in the LITE and BAS flavors with their own message.
                If gs_ProdFlavor = "LITE" Then
                    MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                ElseIf gs_ProdFlavor = "BAS" Then
                    MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                Else
                    cmdLog_Click(True, False)
                End If
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub chkTopmost_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTopmost.CheckedChanged
        ' Ignored for MDI children, matching the checkbox disabled in Load.
        If Me.MdiParent Is Nothing Then Me.TopMost = chkTopmost.Checked
    End Sub

    ''' <summary>
    ''' With the control panel open the window is only hidden. Otherwise a timer holding time asks
    ''' whether to save it; when the program itself closes, the timer stays in the registry.
    ''' </summary>
    Private Sub frmTimer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reset on every close attempt, so CancelEnabled reflects only this attempt.
        fi_ClosingState = eFormState.Normal
        ' Only a user close hides the window or asks about saving. Any other reason keeps the
        ' state in the registry, so the timer is offered again as unsaved.
        If e.CloseReason = CloseReason.UserClosing Then
            ' With the panel open the window is only hidden. tmrClock isn't stopped, so the timer
            ' keeps counting.
            If HideWhenClosing AndAlso gi_TimerControlObject IsNot Nothing Then
                e.Cancel = True
                Me.Hide()
                Exit Sub
            End If
            ' Under one second the window closes without asking.
            If fp_Elapsed().TotalSeconds >= 1 Then
                Select Case MessageBox.Show("Save the timed hours as a time entry before closing?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        cmdLog_Click(False, False)
                        ' A failed log keeps the window open, so no counted time is lost.
                        If Not fb_TEAdded Then
                            e.Cancel = True
                            fi_ClosingState = eFormState.CancelEnabled
                            Exit Sub
                        End If
                    Case DialogResult.No
                        ' No discards the time by removing the registry key.
                        fp_DeleteRegistry()
                    Case Else
                        e.Cancel = True
                        fi_ClosingState = eFormState.CancelEnabled
                        Exit Sub
                End Select
            End If
        Else
            fp_KeepState()
        End If
        ' Reached only when closing goes ahead.
        tmrClock.Stop()
    End Sub

    Private Sub frmTimer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Balances the increment in Load.
        si_OpenTimers -= 1
        Try
            If mdlMain.Forms IsNot Nothing Then mdlMain.Forms.Remove(Me)
        Catch ex As Exception
        End Try
        If gi_TimerControlObject IsNot Nothing Then
            Try
                ' Status "C" with blank fields is sent to the panel for this handle as the timer
                ' closes.
                CType(gi_TimerControlObject, frmTimerControl).fp_UpdateRow("", "", "", "", "C", fs_handle, "")
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

End Class
