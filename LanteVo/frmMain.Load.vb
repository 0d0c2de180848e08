' Runs the main form's startup and shutdown, and closes child forms before a database change. On
' load the form stays hidden while its size, position and window state are set from the screen
' bounds or saved registry values. Menu states, status bar text, printer and the QB bridge are
' then restored before the form is shown and the main timer starts. On closing it confirms the
' exit, writes toolbar, version and menu settings back to the registry, disconnects the shared
' g_objBQQB bridge if one exists and logs the user off.
Imports Infragistics.Win.UltraWinToolbars
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Start/Log in Form"

    '*******************************************************************************
    'Effect: Form closing event and form unload event
    'Called by:
    'Calls:
    'Tables:
    '*******************************************************************************
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim lv_ReturnValue As Int32
        gp_cnGlobal(True)

        'confirm exit
        If gs_SkipExitWarn <> "1" Then
            ' The prompt is skipped only when gs_SkipExitWarn is "1"; any answer other than Yes
            ' cancels the close and leaves before anything is saved or logged.
            lv_ReturnValue = MsgBox("Do you wish to exit " & My.Resources.ApplicationName & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.ApplicationName)
            If lv_ReturnValue <> vbYes Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' From here on, errors are passed over so that one failing save step does not stop the
        ' later steps or the close.
        On Error Resume Next
        'reset cancel flag
        If e.Cancel Then
            ' Clears any cancel already set, so the form closes once the exit is confirmed.
            e.Cancel = False
        End If

        ' DoNotSaveTB works as a one-time flag: when it is "1" the layout is not saved this time
        ' and the flag is reset to "0". Otherwise the layout is saved, except for a non-SUPERVISOR
        ' user while gb_HideFeaturesThatIDontHaveAccess is set, which takes the empty branch.
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", "General", "DoNotSaveTB", "1") <> "1" Then
            If gb_HideFeaturesThatIDontHaveAccess = True And gs_UserID <> "SUPERVISOR" Then
            Else
                gp_LoadSaveToolbar(Me, False)
            End If
        Else
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "General", "DoNotSaveTB", "0")
        End If

        'Used to update the version number of the toolbars reg entry
        Dim lv_VersionStr As String
        ' The running assembly's file version is written both to the toolbar registry entry and to
        ' the report list settings.
        lv_VersionStr = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "ToolbarVersion", lv_VersionStr)

        'Report List Last Version
        ff_WriteSettings("REPORTLIST", "LASTVERSION", lv_VersionStr)

        'closes the QB port if it is open
        If g_objBQQB Is Nothing Then
        Else
            ' The bridge is disconnected before its reference is dropped.
            g_objBQQB.ConnectToQB(False)
            'this releases the QB com port for now
            g_objBQQB = Nothing
        End If

        'user logging
        gf_UserLog(gs_UserID, "LOGOFF")

        ' CInt of a Boolean gives -1 for True and 0 for False, so these entries hold "-1" or "0".
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "CustomLabelsOff", CInt(CType(MainMenu.Tools("mnuCustomLabelsOff"), StateButtonTool).Checked = True))
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "SHOW_MAIN_TOOLBAR", CInt(DefInstance.MainMenu.Toolbars(1).Visible = True))
    End Sub

    '**************************************************************************************
    'Called By:     On form load or on form resize
    'Calls:         none
    'Effect:        gets the screen resolution and sets datasheet accordingly
    '**************************************************************************************

    Private Sub frmMain_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load

        'set the status bar, some elements are always visible for now.
        DefInstance.sbFrmMain.ShowItemToolTips = True

        Dim lr_Control As Control
        Dim Name As String
        Dim lf_MDIClient As MdiClient
        For Each lr_Control In Me.Controls
            Name = lr_Control.GetType().ToString()
            Try
                If Name.StartsWith("Infragistics.Win.UltraWinDock") = True Or Name = "System.Windows.Forms.Splitter" Or Name.StartsWith("Infragistics.Win.UltraWinToolbars") = True Or Name = "System.Windows.Forms.StatusStrip" Then
                Else
                    ' Every control except docking, splitter, toolbar and status strip controls is
                    ' cast to MdiClient. A failed cast throws and is caught empty, so only a
                    ' control that really is an MdiClient gets gc_FormColor.
                    lf_MDIClient = lr_Control
                    lf_MDIClient.BackColor = gc_FormColor
                End If
            Catch ex As Exception

            End Try
        Next

        'If we're not using tabbed MDI, hide the tab manager. If not, show it.
        DefInstance.MainTabbedCtr.Enabled = gb_TabMdi

        ' The horizontal DPI is read from a Graphics created on this form and kept in
        ' gi_CurrentDpi.
        Dim lr_Graphics As Graphics = Me.CreateGraphics()
        gi_CurrentDpi = lr_Graphics.DpiX
        lr_Graphics = Nothing

        ' An exception in any step below goes to gp_ExceptionHandler, and the steps after it are
        ' skipped.
        Try

            'don't show the form until it's size/location has been reset
            Me.Visible = False

            'move the toolbar if necessary
            MainMenu.LockToolbars = True

            'set the form size

            Dim lb_ResSet As Boolean
            lb_ResSet = False


            ' Below 750 wide or 600 high, the user gets a warning only; loading continues.
            If Screen.PrimaryScreen.Bounds.Right < 750 Or Screen.PrimaryScreen.Bounds.Bottom < 600 Then
                MessageBox.Show(My.Resources.ApplicationName & " needs minimum 800 x 600 resolution to run properly.")
            End If

            Dim li_Width As Int32, li_Height As Int32
            Dim li_X As Int32, li_y As Int32

            ' The centred default layout is used only when the screen is strictly larger than 800
            ' x 600 in both directions.
            If Screen.PrimaryScreen.Bounds.Right > 800 And Screen.PrimaryScreen.Bounds.Bottom > 600 Then
                lb_ResSet = True
            End If
            ' Saved Left and Top both reading "0" counts as no saved position. Example at 1920 x
            ' 1080: height 1055 is capped to 884 and width 1910 to 1168, giving x = (1920 - 1168)
            ' / 2 = 376 and y = (1080 - 884) / 2 - 12 = 86.
            If lb_ResSet And GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Left", "0") = "0" And GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Top", "0") = "0" Then 'this for disabling position save function

                li_Height = Screen.PrimaryScreen.Bounds.Bottom - 25
                li_Width = Screen.PrimaryScreen.Bounds.Right - 10
                If li_Height > 884 Then
                    li_Height = 884
                End If
                If li_Width > 1168 Then
                    li_Width = 1168
                End If
                li_X = (Screen.PrimaryScreen.Bounds.Right - li_Width) / 2
                li_y = (Screen.PrimaryScreen.Bounds.Bottom - li_Height) / 2 - 12
            Else
                gp_GetSetFormBounds(Me, li_X, li_y, li_Height, li_Width, 800, 980)
            End If

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Restore previous state of custom labels, before loading form.
            CType(MainMenu.Tools("mnuCustomLabelsOff"), StateButtonTool).Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "CustomLabelsOff", 0)
            ' The custom label checkbox is restored first. The menu's settings handler is then
            ' called directly with a built ToolClickEventArgs, so the restored state goes through
            ' the same handler as a click.
            gp_FloodCustomLabels("ALL")
            Dim lv_Tool As ToolBase
            With DefInstance
                lv_Tool = .MainMenu.Tools.Item("mnuCustomLabelsOff")
                If lv_Tool IsNot Nothing Then
                    .mnuSettings(.MainMenu, New ToolClickEventArgs(lv_Tool, Nothing))
                End If
            End With
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            'rounds up the three points and sets the decfmt vars
            subSetRefreshVars()

            'sets the locale specific decimal format
            gp_SetDecFormat()

            ' "2" matches FormWindowState.Maximized. The computed bounds are applied only in the
            ' Normal state.
            If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "State", "0") = "2" Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
                Me.SetBounds(li_X, li_y, li_Width, li_Height)
            End If

            Dim lv_VersionStr As String
            lv_VersionStr = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
            Me.Text = "  " & My.Resources.ApplicationName & " 2013      -      Version: " & lv_VersionStr
            ' DoEvents lets pending window messages run before the status bar is filled in.
            System.Windows.Forms.Application.DoEvents()

            ' When HIDEDBLOC is "-1", the database directory is left out of the status bar panel
            ' and its tooltip.
            If GetRegistrySettings.gf_GetSettings("OTHER2", "HIDEDBLOC", "String", "") = "-1" Then
                DefInstance.sbFrmMain.Items(1).Text = Trim(gs_CoName) & " (" & gs_LoginID & ")"
                DefInstance.sbFrmMain.Items(1).ToolTipText = Trim(gs_CoName) & " (" & gs_LoginID & ")"
            Else
                DefInstance.sbFrmMain.Items(1).Text = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
                DefInstance.sbFrmMain.Items(1).ToolTipText = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
            End If

            ' The form becomes visible only after size, state and captions are set, which avoids a
            ' visible jump.
            Me.Visible = True
            System.Windows.Forms.Application.DoEvents()

            'sets the local printer value 
            Dim lv_Printer As String
            lv_Printer = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "LastPrinter", "")

            ' An empty LastPrinter leaves the printer's current default in place.
            If lv_Printer <> "" Then
                VelroVioPrinter.PrinterSettings.PrinterName = lv_Printer
            End If

            'get qb file mode setting & set as tool
            fb_QBMsgOff = True
            Dim lb_SingleMode As Boolean
            Dim lb_Checked As Boolean
            ' Registry strings are converted implicitly to Boolean: "-1" or "1" give True and "0"
            ' gives False. fb_IgnoreToolClick is False only while each Checked value is assigned
            ' and is set back to True right after.
            lb_SingleMode = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "QBFileModeSingle", "-1")
            fb_IgnoreToolClick = False
            GetStateButtonTool(MainMenu.Tools("mnuSingleMode")).Checked = lb_SingleMode
            fb_IgnoreToolClick = True
            lb_Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "QB_DELETE", "1")
            fb_IgnoreToolClick = False
            GetStateButtonTool(MainMenu.Tools("MnuQbDelete")).Checked = lb_Checked
            fb_IgnoreToolClick = True
            lb_Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "QB_MNUSUBSCRIBE", "0")
            fb_IgnoreToolClick = False
            GetStateButtonTool(MainMenu.Tools("MnuSubscribe")).Checked = lb_Checked
            fb_IgnoreToolClick = True
            ' The bridge is created and connected only when the subscribe option is checked.
            ' Single mode and the connection string are set before ConnectToQB(True), and the
            ' closing handler disconnects it again.
            If lb_Checked = True Then
                MainMenu.Tools.Item("mnuSubscribe").SharedProps.Caption = "Real-Tim&e Synchronization with QuickBooks"
                g_objBQQB = New BQQBClient2013.CBQQBBridge
                g_objBQQB.IsQBSingleMode = lb_SingleMode
                g_objBQQB.ConnectString = gs_ConnectString
                g_objBQQB.ConnectToQB(True)
            Else
                MainMenu.Tools.Item("mnuSubscribe").SharedProps.Caption = "Real-Tim&e Sync With QuickBooks"
                g_objBQQB = Nothing
            End If

            fb_QBMsgOff = False
            MainMenu.ShowQuickCustomizeButton = True

            ' HIDE_EXP_BAR "1" hides the dock entirely. Otherwise ExplorerBarPinned, converted to
            ' Boolean and defaulting to "False", decides between pinning and unpinning all panes.
            If GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "HIDE_EXP_BAR", "0") = "1" Then
                DockfrmMain.Visible = False
            Else
                If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "ExplorerBarPinned", "False") Then
                    DockfrmMain.PinAll()
                Else
                    DockfrmMain.UnpinAll()
                End If

            End If

            MainMenu.Tools.Item("mnuHelpSearch").SharedProps.Visible = False

            'set the width of the DockfrmMain as per the reg entry
            WindowDockingArea1.Width = GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "DockfrmMainWidth", WindowDockingArea1.Width)

            'enabling timer
            TmrMain.Enabled = True


        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try

    End Sub

    Private Sub RestoreForms()

    End Sub

    '*******************************************************************************
    'Effect: unloads all forms before changing databases
    'Called by: gs_CurrentNavigator
    'Calls:
    'Tables:
    '*******************************************************************************
    Private Sub fp_CloseOpenForms()
        ' Errors are passed over so that one form failing to close does not stop the rest.
        On Error Resume Next
        Dim lv_ChildForm As Form, lv_CheckForm As Form
        ' Without MDI, every open form except frmMain is closed; with MDI, only this form's MDI
        ' children and any open frmMessageAlert are closed.
        If gb_NonMdi = True Then
            'improves preformance on screen changes
            Dim lv_counter As Integer
            ' Closing removes a form from OpenForms and shifts the later ones down, so the index
            ' is stepped back. If the form just closed comes up again, it did not close, and the
            ' loop stops.
            For lv_counter = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                lv_ChildForm = System.Windows.Forms.Application.OpenForms.Item(lv_counter)
                If lv_ChildForm Is lv_CheckForm Then
                    Exit For
                End If
                ' frmMain is recognised by name and left open, so the loop steps past it.
                If lv_ChildForm.Name <> "frmMain" Then
                    lv_CheckForm = lv_ChildForm
                    lv_ChildForm.Close()
                    lv_ChildForm.Dispose()
                    ' Each close resets fs_CurrentNavigator to empty.
                    lv_counter = lv_counter - 1
                    fs_CurrentNavigator = ""
                End If
            Next lv_counter
        Else
            For Each lv_ChildForm In Me.MdiChildren
                lv_ChildForm.Close()
                lv_ChildForm.Dispose()
                fs_CurrentNavigator = ""
            Next lv_ChildForm
            If Application.OpenForms.Item("frmMessageAlert") IsNot Nothing Then
                Application.OpenForms.Item("frmMessageAlert").Close()
            End If
        End If
        lv_ChildForm = Nothing
        'Close the search window
        If Application.OpenForms.Item("frmSearch").Visible = True Then
            Application.OpenForms.Item("frmSearch").Close()
            Application.OpenForms.Item("frmSearch").Dispose()

        End If
        ' The global connection is closed only if it is open, and only after the forms above have
        ' been closed.
        If cnGlobal.State = ConnectionState.Open Then
            cnGlobal.Close()
        End If
    End Sub

#End Region

End Class
