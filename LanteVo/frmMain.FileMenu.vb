' Handles the File menu clicks from the main window's toolbar by switching on the clicked tool's
' key. The branches create, open or upsize company databases, log in again, register the product,
' open user management or the log viewer, and start helper programs. The branches that open an
' existing Access file, a sample or a hotlist company follow the same order. They close child
' forms, open the new database, run the security check, and reopen the previous company if the
' login fails. They then reload the toolbar, report directory, invoice names and numbers, custom
' labels and navigator. They share state through global fields such as gs_DataProvider,
' gs_ConnectString and gs_DBDir, and through the status bar sbFrmMain, where item 0 holds messages
' and item 1 holds the open company's description.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Security
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Diagnostics
Imports System.Timers

Imports BQInstrument2013
Imports Interop.BQQBClient2013
Imports CrystalDecisions.ReportAppServer.DataDefModel
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports BQAutoComplete2013
Imports BQClientWiz2013
Imports BQEmployeeWiz2013
Imports BQExpenseWiz2013
Imports BQSFSWiz2013
Imports BQEFSWiz2013
Imports BQCompanyWiz2013
Imports BQProjectWiz2013
Imports BQCCProcess2013
Imports BQActivityWiz2013
Imports BQPhasedInv2013
Imports BQInvoicesToLedesExportWiz2013
Imports BQUserManagment2013



Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Window Menu Bar"

    ''' <summary>
    ''' Runs for every File menu tool click. The Select Case below picks the action from e.Tool.Key,
    ''' and any key not listed does nothing.
    ''' </summary>
    Public Sub mnuFile(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' While fb_IgnoreToolClick is True, the whole handler does nothing. The empty Then branch
        ' is what skips every case.
        If fb_IgnoreToolClick Then
        Else
            'Handle the File menu option
            Select Case e.Tool.Key

                Case "kBQTS"
                    gp_BQTSWizLaunch()

                ' Child forms are closed before fp_createNewAccessFile runs, so no open window
                ' keeps showing data from the company being replaced.
                Case "mnuNewAccDB"
                    'set the mouse pointer to hour glass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    ' Item 0 of the status bar is the message slot, and it is cleared before each
                    ' action starts.
                    sbFrmMain.Items(0).Text = ""
                    'STEP 1: close all open forms
                    fp_CloseOpenForms()

                    'STEP 2: now we are ready to locate the database
                    fp_createNewAccessFile()

                    'remove the hour glass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                    ' The navigator is loaded only if it is not already open. The same name from
                    ' fp_GetDefaultNavigator is used for both the check and the load.
                    If Not IsLoaded(fp_GetDefaultNavigator(), False) Then
                        fp_LoadNavigator(fp_GetDefaultNavigator(), "")
                    End If

                    'This will bring the frm Company to the front if it is loaded
                    If IsLoaded("frmCompany", False) Then
                        ' IsLoaded and the OpenForms lookup are both checked, so BringToFront is
                        ' never called on Nothing.
                        If System.Windows.Forms.Application.OpenForms("frmCompany") IsNot Nothing Then
                            System.Windows.Forms.Application.OpenForms("frmCompany").BringToFront()
                        End If
                    End If

                ' SQL Server and MSDE both call NewDatabase with "SQL", so these two keys behave
                ' the same.
                Case "mnuNewSSDB"
                    'no access to SQL db until the new user has logged in with new name and pw
                    NewDatabase("SQL")

                Case "mnuNewMSDEDB"
                    'no access to SQL db until the new user has logged in with new name and pw
                    NewDatabase("SQL")

                ' The MySQL and Oracle keys only show an information box. Nothing is closed or
                ' changed.
                Case "mnuNewMYSQLDB"
                    MsgBox("This feature is not available in the current version", MsgBoxStyle.Information, My.Resources.ApplicationName)

                Case "mnuNewOracleDB"
                    MsgBox("This feature is not available in the current version", MsgBoxStyle.Information, My.Resources.ApplicationName)

                ' A single paid user gets the lite message and never reaches the permission test
                ' or the user management form.
                Case "kLicUserMgt"
                    'in VelroVio SBS OHHHHHHH MY GOD does the user management apply ??
                    If gvi_NumOfPaidUsers = 1 Then
                        MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' mod_iii for SW-B
                        If gi_MainSec(7) = 0 Or (gb_SecurityOn _
                                        And (gi_CompanySec(0) = 0 Or gi_CompanySec(1) = 0)) Then

                            ' Access is refused when main security slot 7 is 0. It is also refused
                            ' when security is on and either company slot 0 or 1 is 0. For
                            ' example, with gb_SecurityOn False and gi_MainSec(7) = 1, the company
                            ' slots are ignored and the form opens.
                            MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Else
                            Dim child As frmUserManagment
                            ' An open user management form is found by name and reused. OpenForms
                            ' gives Nothing when no such form exists, and only then is a new one
                            ' built with the registry path, help file and product arguments.
                            child = System.Windows.Forms.Application.OpenForms("frmUserManagment")
                            If child Is Nothing Then
                                '14.0.8.3
                                '06/09/2015
                                'Mod to pass external params to UserMgmt
                                child = New frmUserManagment("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath, "LanteVo")

                            End If

                            ' These three properties are set on every click, even when the form is
                            ' reused. This way the form always uses the connection string of the
                            ' company that is open now.
                            child.connectionString = gs_ConnectString
                            child.gc_formColor = gc_FormColor
                            child.gs_prodVersion = "2013"

                            ' The parent is assigned before Show, so the form opens inside the
                            ' main window.
                            fp_AssignParent(child)

                            child.Show()
                            child.BringToFront()
                        End If

                    End If


                    'OPEN EXISTING SECURITY FILE
                Case "mnuOpenADB"
                    'In the case JET and access the dbDir contains the database name being open. in the case of SQL Server 
                    'the gs_DBDir contains the instance name, gs_datasource contains the sql server instance running, gs_InitialCatalog contains the active database name
                    'gs_ConnectString conatins the complete connection string went we execute the command
                    'I am setting the DBDir in the case of SQL server to be the same as in the connection string so we make sure of seeting changing the database during runtime
                    Dim db_Dir As String
                    ' The copies let a failed login put back the company that was open before.
                    ' Only the provider differs between the two branches below.
                    Dim gs_DataProviderCopy As String
                    Dim gs_ConnectStringCopy As String
                    Dim gs_DBDirCopy As String
                    sbFrmMain.Items(0).Text = ""

                    ' Provider, connection string and status-bar text are saved before closing
                    ' forms and opening the new file. A failed login can then put the previous
                    ' company back.
                    ' A SQL Server company's gs_DBDir ("<database> at <server>") reopens it as a file's path does.
                    db_Dir = gs_DBDir
                    ' In both branches, gs_DBDirCopy takes the status bar's company text, not
                    ' gs_DBDir. The path to reopen is kept separately in db_Dir.
                    If UCase(gs_DataProvider) = "SQL" Then
                        gs_DataProviderCopy = "SQL"
                        gs_ConnectStringCopy = gs_ConnectString
                        gs_DBDirCopy = DefInstance.sbFrmMain.Items(1).Text
                    Else
                        gs_DataProviderCopy = "JET"
                        gs_ConnectStringCopy = gs_ConnectString
                        gs_DBDirCopy = DefInstance.sbFrmMain.Items(1).Text
                    End If

                    'STEP 1: close all open forms
                    fp_CloseOpenForms()

                    'STEP 2: now we are ready to locate the database

                    Dim opendb_result = 1
                    ' Passing False means fp_OpenAccessDB shows no message. Its return value
                    ' replaces the starting value of 1, and only 0 or 999 lets the new company go
                    ' on.
                    opendb_result = fp_OpenAccessDB(False, "") 'we won't display message that will happen later


                    ' If fp_OpenAccessDB leaves gs_TempDBDir empty, nothing more happens. The
                    ' forms closed in step 1 stay closed.
                    If gs_TempDBDir <> String.Empty Then
                        If opendb_result = 0 Or opendb_result = 999 Then
                            ' gp_SecurityCheck sets gb_LoginFailed, and that flag decides whether
                            ' the previous company is restored.
                            gp_SecurityCheck()
                            If gb_LoginFailed Then
                                DefInstance.sbFrmMain.Items(0).Text = " Login failed ..."
                                ' A SQL company also gets its connection string back. Both
                                ' branches then put back the status text and reopen db_Dir, with
                                ' True so that messages are shown.
                                If gs_DataProviderCopy = "SQL" Then
                                    gs_ConnectString = gs_ConnectStringCopy
                                    DefInstance.sbFrmMain.Items(1).Text = gs_DBDirCopy
                                    DefInstance.sbFrmMain.Items(1).ToolTipText = gs_DBDirCopy
                                    fp_OpenAccessDB(True, db_Dir)
                                Else
                                    DefInstance.sbFrmMain.Items(1).Text = gs_DBDirCopy
                                    DefInstance.sbFrmMain.Items(1).ToolTipText = gs_DBDirCopy
                                    fp_OpenAccessDB(True, db_Dir)
                                End If
                            End If

                            ' The empty Then branch skips the toolbar reload only for a user other
                            ' than SUPERVISOR while the hide setting is on. In every other case
                            ' the toolbar is loaded again.
                            If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
                            Else

                                gp_LoadSaveToolbar(Me, True)
                            End If
                            ' These steps run after the security check and its possible restore,
                            ' so they read whichever company is open at that point.
                            gp_GetReportDir()
                            gp_GetDefInvNames()
                            gp_GetLastInvNum(-1)

                            gp_FloodCustomLabels("ALL")

                            ' DoEvents lets the window repaint before the reminder list may open.
                            Application.DoEvents()
                            'VelroVio printing reminder lists every time it starts up!
                            If GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "START_REMINDER", "0") <> "0" Then
                                fp_viewReminders()
                            End If
                            ' The navigator is opened by calling mnuView with a click built from
                            ' the mnuViewNavigator tool, so it goes through the same path as the
                            ' menu item.
                            If Not IsLoaded("frmNavCompany", False) Then
                                Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                            End If
                        Else
                            ' Any return code other than 0 or 999 reopens the previous directory
                            ' right away, without a security check.
                            fp_OpenAccessDB(True, db_Dir)
                        End If
                    End If

                Case "mnuOpenMSDEDB"
                    openDatabase("SQL")
                Case "mnuOpenMYSQLDB"
                    MsgBox("This feature is not available in the current version", MsgBoxStyle.Information, My.Resources.ApplicationName)
                Case "mnuOpenOracleDB"
                    MsgBox("This feature is not available in the current version", MsgBoxStyle.Information, My.Resources.ApplicationName)
                Case "mnuOpenSSDB"
                    openDatabase("SQL")

                ' All five sample keys share this branch. The key is upper-cased and passed on, so
                ' gf_OpenSampleCompanyFile chooses which sample to open.
                Case "mnuOpenACCSample", "mnuOpenARCSample", "mnuOpenLEGSample", "mnuOpenCONSample", "mnuOpenSample"

                    'open existing Samp60.mdb file
                    'used e.Tool.Key because multiple cases were being checked
                    sbFrmMain.Items(0).Text = ""

                    ' Unlike mnuOpenADB, this branch saves gs_DBDir itself as DBDirCopy. The
                    ' status bar's company text is kept separately in DBDirTextCopy.
                    Dim DataProviderCopy As String
                    Dim ConnectStringCopy As String
                    Dim DBDirCopy As String
                    Dim DBDirTextCopy As String
                    Dim effectiveDate As String

                    If UCase(gs_DataProvider) = "SQL" Then
                        DataProviderCopy = "SQL"
                    Else
                        DataProviderCopy = "JET"
                    End If
                    ConnectStringCopy = gs_ConnectString
                    DBDirCopy = gs_DBDir
                    DBDirTextCopy = DefInstance.sbFrmMain.Items(1).Text

                    'STEP 1: close all open forms
                    fp_CloseOpenForms()

                    'STEP 2: now we are ready to locate the database
                    Dim gl_OpenSampRV As Integer = gf_OpenSampleCompanyFile(CStr(e.Tool.Key).ToUpper)

                    ' A nonzero result means the sample did not open. The saved connection string,
                    ' directory and provider are put back, but the closed forms are not reopened.
                    If gl_OpenSampRV <> 0 Then

                        sbFrmMain.Items(0).Text = DBDirTextCopy
                        gs_ConnectString = ConnectStringCopy
                        gs_DBDir = DBDirCopy
                        gs_DataProvider = DataProviderCopy

                    Else

                        If gl_OpenSampRV = 0 Then
                            Dim ls_connectstring As String
                            sbFrmMain.Items(0).Text = ""
                            ls_connectstring = gs_ConnectString.Trim
                            ' fp_checkValidDB checks the new connection string and trimmed
                            ' directory. A result of 0 means the file is a valid data file.
                            gl_OpenSampRV = fp_checkValidDB(effectiveDate, ls_connectstring, gs_DBDir.Trim)
                            If gl_OpenSampRV = 0 Then
                                gs_DataProvider = "JET"
                                gs_DBDir = gs_DBDir.Trim
                                'remove the extra placeholder.
                                gs_DBDir = gs_DBDir.Replace(Chr(0), "")

                                gp_GetCompanyInfo(True)


                                ' The time-lock check accepts 0 and 999. Any other code shows the
                                ' error and leaves with the sample's settings in place and the
                                ' child forms still closed.
                                Dim timeLockRcd As Integer = 1
                                timeLockRcd = gf_LicKeyCheck60()

                                'If timelock check fails then the database is not opened
                                If timeLockRcd <> 0 And timeLockRcd <> 999 Then
                                    MsgBox(My.Resources.ApplicationName & " CheckTimeLock returned the error number " & timeLockRcd, MsgBoxStyle.Critical, "TimeLock Error")
                                    Exit Sub
                                Else
                                    dbSet()
                                    ' The company description reads name -- path (login). For
                                    ' example, "Acme", "C:\Data\Samp.mdb" and "admin" give "Acme
                                    ' -- C:\Data\Samp.mdb (admin)".
                                    DefInstance.sbFrmMain.Items.Item(1).Text = gs_CoName.Trim & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
                                    DefInstance.sbFrmMain.Items.Item(1).ToolTipText = gs_CoName.Trim & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
                                    ' gs_directory keeps everything before the last backslash.
                                    ' "C:\Data\Samp.mdb" gives "C:\Data", so gs_DBDir must contain
                                    ' a backslash here.
                                    gs_directory = gs_DBDir.Substring(0, gs_DBDir.LastIndexOf("\"))
                                End If
                            Else
                                ' For an invalid file, the registry is written from the current
                                ' globals first: the provider when it is SQL, or else the Database
                                ' path. The saved values are then put back and the handler leaves.
                                If gs_DataProvider = "SQL" Then
                                    GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "DataProvider", "SQL")
                                Else
                                    GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "Database", gs_DBDir.Trim)
                                End If
                                MessageBox.Show("Unable to open database " & gs_TempDBDir & vbLf _
                                & "Not a " & My.Resources.ApplicationName & " Data file", My.Resources.ApplicationName, _
                                MessageBoxButtons.OK)
                                sbFrmMain.Items(0).Text = DBDirTextCopy
                                gs_ConnectString = ConnectStringCopy
                                gs_DBDir = DBDirCopy
                                gs_DataProvider = DataProviderCopy
                                Exit Sub
                            End If

                            ' An empty directory at this point ends the handler before the
                            ' security check.
                            If gs_DBDir = String.Empty Then
                                Exit Sub
                            End If

                            gp_SecurityCheck()

                            ' Both branches restore the same copies and reopen the previous company.
                            If gb_LoginFailed Then
                                ' The message is written to item 0 and then overwritten in both
                                ' branches by the saved company text.
                                DefInstance.sbFrmMain.Items(0).Text = " Login failed ..."
                                If DataProviderCopy = "SQL" Then
                                    sbFrmMain.Items(0).Text = DBDirTextCopy
                                    gs_ConnectString = ConnectStringCopy
                                    gs_DBDir = DBDirCopy
                                    gs_DataProvider = DataProviderCopy
                                    fp_OpenAccessDB(True, DBDirCopy)
                                Else
                                    sbFrmMain.Items(0).Text = DBDirTextCopy
                                    gs_ConnectString = ConnectStringCopy
                                    gs_DBDir = DBDirCopy
                                    gs_DataProvider = DataProviderCopy
                                    fp_OpenAccessDB(True, DBDirCopy)
                                End If
                            End If
                            'If User is suppervisor or the setting is off, then the loading proceeds as usual, otherwise we display only the toolbars that contains a feature that the user has access too
                            If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
                            Else

                                ' This toolbar reload runs after any restore, so a failed login
                                ' still reloads the previous company's toolbar.
                                gp_LoadSaveToolbar(Me, True)
                            End If
                            gp_GetReportDir()
                            gp_GetDefInvNames()
                            gp_GetLastInvNum(-1)

                            gp_FloodCustomLabels("ALL")

                            ' Here the navigator is opened before DoEvents and the reminder check.
                            ' In mnuOpenADB the order is the other way round.
                            If Not IsLoaded("frmNavCompany", False) Then
                                Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                            End If
                            Application.DoEvents()
                            If GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "START_REMINDER", "0") <> "0" Then
                                fp_viewReminders()
                            End If
                        End If
                    End If

                    'UPSIZE EXISTING ACCESS FILE OR MDF FILE - INSERT  

                Case "mnuUpAccToSS"

                    ' The message is built first but only shown when a SQL database is already
                    ' open. An open SQL company cannot be upsized.
                    Dim msg As String
                    sbFrmMain.Items(0).Text = ""
                    msg = "You have currently opened " & My.Resources.ApplicationName & " SQL Server database." & vbLf
                    msg += "You can only upsize " & My.Resources.ApplicationName & " Access database to SQL Server." & vbLf
                    If gs_DataProvider.ToUpper = "SQL" Then

                        MessageBox.Show(msg, My.Resources.ApplicationName, _
                           MessageBoxButtons.OK)
                    Else

                        'STEP 1: close all open forms
                        fp_CloseOpenForms()


                        'STEP 4.3: final database to create
                        If GetRegistrySettings.gf_GetfromReg("SOFTWARE\BQE\BQ2013\", "UpsizeFirstTime") <> "0" Then
                            ' The notice shows once: the flag is set to "0" as soon as any other
                            ' value is found.
                            GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "UpsizeFirstTime", "0")
                            msg = "You are Upsizing " & My.Resources.ApplicationName & " SQL Database for the first time." & vbLf
                            msg = msg & "It is recommended that you review the help file's '" & My.Resources.ApplicationName & " " & vbLf
                            msg = msg & "Enterprise' Section prior to using SQL features of this product." & vbLf & vbLf
                            MessageBox.Show(msg, My.Resources.ApplicationName, _
                           MessageBoxButtons.OK)
                        End If
                        ' The dialog runs in upsize mode for SQL. Its success flag, read after the
                        ' dialog closes, decides whether the steps after it run.
                        Dim fSSDB As frmSSDB = New frmSSDB
                        fSSDB.upsize = True
                        fSSDB.Type = "SQL"
                        fSSDB.ShowDialog()
                        fSSDB.Dispose()
                        If Not fSSDB.success Then
                            Exit Sub
                        End If

                        ' Each buffer starts as 255 spaces for GetDBConnectString to fill in. The
                        ' values are trimmed afterwards.
                        Dim srvr As String = Space(255)
                        Dim login As String = Space(255)
                        Dim pswd As String = Space(255)
                        Dim dbase As String = Space(255)
                        Dim rv As Integer

                        ' The provider is switched to SQL in both the registry and the global only
                        ' while the upsized database is reached. Lines below switch both back to
                        ' JET, so the Access company stays the active one unless the user agrees
                        ' to open the new database.
                        GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "DataProvider", "SQL")

                        gs_DataProvider = "SQL"

                        rv = GetDBConnectString("BQ2013", Application.StartupPath, srvr, login, _
                              pswd, dbase)

                        login = login.Trim()
                        pswd = pswd.Trim()
                        dbase = dbase.Trim()

                        srvr = srvr.Trim()    ' trim off blank space
                        ' A return of 0 from GetDBConnectString means the buffers hold usable
                        ' values. srvr is then used as the OLE DB connection string for optimizing
                        ' views.
                        If rv = 0 Then
                            Dim sConn As System.Data.OleDb.OleDbConnection
                            Try
                                sConn = New System.Data.OleDb.OleDbConnection(srvr)
                                sConn.Open()
                                gp_OptimizeViews(True, False, sConn)
                                sConn.Close()
                            Catch ex As Exception
                                ' Any error while opening the connection or optimizing views is
                                ' dropped. The flow still resets the provider to JET.
                                Exit Try
                            End Try
                        End If

                        gs_DataProvider = "JET"
                        GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "DataProvider", "JET")


                        ' The default button is No, so pressing Enter leaves the Access company
                        ' open.
                        If MessageBox.Show("Would you like to open the upsized SQL database now?", _
                             My.Resources.ApplicationName, MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                            ' The registry provider is switched to SQL before the values are read
                            ' again, and the global connection is closed so the next queries use
                            ' the new string.
                            GetRegistrySettings.gp_WritetoReg("SOFTWARE\BQE\BQ2013\", "DataProvider", "SQL")

                            If cnGlobal.State = ConnectionState.Open Then
                                cnGlobal.Close()
                            End If

                            rv = GetDBConnectString("BQ2013", Application.StartupPath, srvr, login, _
                                pswd, dbase)

                            login = login.Trim()
                            pswd = pswd.Trim()
                            dbase = dbase.Trim()
                            If rv = 0 Then
                                ' Only when the read succeeds do the globals switch to SQL and the
                                ' company info load from the upsized database.
                                gs_ConnectString = srvr.Trim
                                gs_DataProvider = "SQL"
                                gp_GetCompanyInfo(False)
                                'pick up the Initial catalog and Data Source from Registry To display database and CoName in the Title bar
                                gs_InitialCatalog = GetRegistrySettings.gf_GetRegSetting("BQ2013", "", "InitialCatalog", "")
                                gs_DataSource = GetRegistrySettings.gf_GetRegSetting("BQ2013", "", "DataSource", "")
                                ' gs_DBDir takes the form catalog at server. For example, "Books"
                                ' and "SRV01" give "Books at SRV01", which matches how a SQL
                                ' company's directory is reopened.
                                gs_DBDir = gs_InitialCatalog + " at " + gs_DataSource

                                DefInstance.sbFrmMain.Items.Item(1).Text = gs_CoName.Trim & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
                            End If
                        End If
                    End If
                Case "mnuFileLogin"

                    ' The variable holds the navigator on/off preference, not a password.
                    Dim prompt_password As Object

                    'set the mouse pointer to hour glass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    sbFrmMain.Items(0).Text = ""

                    'close any open windows
                    fp_CloseOpenForms()
                    ' The toolbar call here passes False. The open-company branches pass True.
                    If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
                    Else
                        gp_LoadSaveToolbar(Me, False)
                    End If
                    'set the mouse pointer to hour glass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    Dim fLogin As New frmLogin
                    ' The current user is saved before the dialog, so gp_RecordLogin can be given
                    ' the user who was logged in before.
                    Dim ls_PreviousUser As String = gs_UserID
                    fLogin.ShowDialog()
                    fLogin.Dispose()

                    ' After a failed login, the navigator handler is called only when the
                    ' navigator is already loaded. After a success, it is called only when the
                    ' navigator is not loaded.
                    If Not fLogin.LoginSuccess Then
                        If IsLoaded("frmNavCompany", False) Then
                            Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                        End If
                    Else
                        ' The order after a successful login: record it, check unsaved timers,
                        ' fill the security arrays, then rebuild the main menu from those arrays.
                        gp_RecordLogin(ls_PreviousUser)
                        gp_CheckUnsavedTimersAtStartup(False)
                        gp_fillSecurityArrays()
                        sbFrmMain.Items(0).Text = "Loading security, please wait..."
                        sbFrmMain.Items(0).Text = ""
                        gp_ModifyMainMenu("")
                        ' Adding "" turns a Nothing result into an empty string. Only the value
                        ' "1" stops the navigator from opening on its own.
                        prompt_password = GetRegistrySettings.gf_GetRegistryPrefs("GENERAL", "ON/OFF_NAVIGATOR") & ""
                        If Not CStr(prompt_password) = "1" Then
                            If Not IsLoaded("frmNavCompany", False) Then
                                Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                            End If
                        End If

                        'remove the hour glass
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                    End If

                Case "mnuFileExit"
                    sbFrmMain.Items(0).Text = ""
                    Me.Close()
                Case "mnuFilePrinterSetup"
                    sbFrmMain.Items(0).Text = ""
                    fp_FilePrintSetup()

                Case "mnuHelpRegister"
                    'STEP 1: Check required fields
                    sbFrmMain.Items(0).Text = ""
                    ' A blank or spaces-only company name opens the Company settings and stops
                    ' registration.
                    If Trim(gs_CoName) = "" Then
                        MsgBox("You must have a valid company name in your Company screen", MsgBoxStyle.Information, My.Resources.ApplicationName)
                        fp_SettingsCompany()
                        Exit Sub
                    End If

                    Dim registration_successful As Integer = 1

                    If gs_CoName = "" Then
                        MsgBox("Company name cannot be blank. Please enter your company Name in Company screen.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Else
                        Dim new_key As String
                        Dim msg As String
                        Dim GetProductCode As String

                        GetProductCode = gs_ProdCode
                        ' Product codes ending in AP, AE, AB or AL have their last two characters
                        ' replaced by the last character alone before the license lookup. For
                        ' example, "XYZAP" becomes "XYZP".
                        If gs_ProdCode.EndsWith("AP") Or gs_ProdCode.EndsWith("AE") Or gs_ProdCode.EndsWith("AB") Or gs_ProdCode.EndsWith("AL") Then
                            GetProductCode = GetProductCode.Remove(GetProductCode.Length - 2)
                            GetProductCode = GetProductCode & gs_ProdCode.Substring(gs_ProdCode.Length - 1)
                        End If
                        ' Single quotes are doubled so the code fits inside the SQL string
                        ' literal.
                        sSQL = "SELECT LicKey FROM BQLicense WHERE ProductCode = '" & GetProductCode.Replace("'", "''") & "';"
                        gs_LicKey = gf_ExecuteQueryScalar(sSQL, Nothing, False)
                        ' Registration needs a stored license key for the product. An empty result
                        ' stops the handler.
                        If gs_LicKey = "" Then
                            MsgBox("You must enter and validate the License key prior to registering.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                            Exit Sub
                        End If
' The label lets a key that is too short send the user back to the prompt.
rekey:                  'STEP 2: Ask for new key 
                        new_key = InputBox("Please enter your registration key.", My.Resources.ApplicationName + " Registration")

                        ' InputBox returns an empty string on Cancel, so a blank or cancelled
                        ' entry ends registration.
                        If new_key.Trim = "" Then
                            Exit Sub
                        Else
                            new_key = new_key.Trim
                            Dim new_key_temp As String
                            new_key_temp = new_key.Replace("-", "")
                            ' Dashes do not count toward the length. For example,
                            ' "ABCD-EFGH-IJKL-MNO" has 15 characters left, so the user is asked
                            ' again.
                            If new_key_temp.Length < 16 Then
                                MsgBox("Invalid Registration Key.", MsgBoxStyle.Information, My.Resources.ApplicationName)

                                GoTo rekey
                            End If
                        End If
                        'STEP 3: Check the new key for validity, get an error number
                        registration_successful = gf_ValidateAndSaveRegKey(new_key, gs_CoName, gs_ProdCode, My.Resources.ProductAppendCode)


                        If registration_successful = 0 Then
                            MsgBox(gs_ProdName & " registered successfully!", MsgBoxStyle.Information, My.Resources.ApplicationName)
                            ' After a successful registration the Register menu item is disabled
                            ' and evaluation mode is turned off.
                            Me.MainMenu.Tools("mnuHelpRegister").SharedProps.Enabled = False
                            gb_InEvalMode = False
                        Else
                            msg = My.Resources.ApplicationName & " was unable to register. Possible reasons:" & vbCrLf & vbCrLf
                            msg = msg & " 1. The registration key is incorrect." & vbCrLf
                            msg = msg & " 2. The key you provided is an evaluation key. An evaluation" & vbCrLf
                            'add the product name here for BQ
                            msg = msg & "     key should be entered when you start " & My.Resources.ApplicationName & ", not through " & vbCrLf
                            msg = msg & "     the registration menu." & vbCrLf
                            msg = msg & " 3. You have not entered your License key in the Company Screen yet." & vbCrLf & vbCrLf

                            msg = msg & "If none of these reasons fit your situation, please visit the knowledgebase on" & vbCrLf
                            msg = msg & "on our website (" & My.Resources.WebSite & ") or call our technical support at:" & vbCrLf
                            msg = msg & " " & My.Resources.PhoneSupport & vbCrLf

                            MsgBox(msg, MsgBoxStyle.Information, My.Resources.ApplicationName)
                        End If
                    End If

                    '11/19/2010
                Case "kLogViewer"

                    ' The log viewer needs both log viewer slot 0 and main slot 35 to be nonzero.
                    ' Either one being 0 refuses access.
                    If gi_LogViewerSec(0) = 0 Or gi_MainSec(35) = 0 Then
                        MessageBox.Show("You do not have permission to view logs.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' fLogView is a field, so one viewer is kept between clicks and brought
                        ' forward instead of opened twice.
                        If fLogView Is Nothing Then
                            fLogView = New frmLogViewer
                            fp_AssignParent(fLogView)

                            fLogView.Show()
                            fLogView.BringToFront()
                            ' The viewer is disposed right after showing when it reports that
                            ' reading is not allowed.
                            If fLogView.fbAllowRead = False Then
                                fLogView.Dispose()
                            End If
                        Else
                            If fLogView.Visible Then
                                fLogView.BringToFront()
                            Else
                                ' A viewer that exists but is not visible is thrown away and built
                                ' again from scratch, with the same read check.
                                fLogView.Dispose()
                                fLogView = Nothing
                                fLogView = New frmLogViewer
                                fp_AssignParent(fLogView)
                                fLogView.Show()
                                fLogView.BringToFront()

                                If fLogView.fbAllowRead = False Then
                                    fLogView.Dispose()
                                End If
                            End If

                        End If
                    End If

                    'FILE MENU -- HotList of Companies
                Case "mnuFileHotlist1", "mnuFileHotlist2", "mnuFileHotlist3", "mnuFileHotlist4"


                    'Created 11/24/2003
                    'Fixed by storing gs_DBDir in Hot Key lists.  Feature 103.1023

                    Dim ls_HotList As String
                    ' Each hotlist entry keeps a company directory in its tool's Tag. An empty Tag
                    ' does nothing.
                    Dim ls_PrevCompanyDir As String

                    Select Case e.Tool.Key
                        Case "mnuFileHotlist1"
                            ls_HotList = CStr(CType(Me.MainMenu.Tools("mnuFileHotlist1").SharedProps, Infragistics.Shared.SubObjectBase).Tag)
                        Case "mnuFileHotlist2"
                            ls_HotList = CStr(CType(Me.MainMenu.Tools("mnuFileHotlist2").SharedProps, Infragistics.Shared.SubObjectBase).Tag)
                        Case "mnuFileHotlist3"
                            ls_HotList = CStr(CType(Me.MainMenu.Tools("mnuFileHotlist3").SharedProps, Infragistics.Shared.SubObjectBase).Tag)
                        Case "mnuFileHotlist4"
                            ls_HotList = CStr(CType(Me.MainMenu.Tools("mnuFileHotlist4").SharedProps, Infragistics.Shared.SubObjectBase).Tag)
                    End Select

                    If ls_HotList <> "" Then
                        'STEP 1: close all open forms
                        fp_CloseOpenForms()

                        'STEP 2: open company
                        ls_PrevCompanyDir = gs_DBDir
                        ' The previous directory is saved before switching, so a failed time-lock
                        ' or login can reopen it.
                        fp_OpenAccessDB(True, ls_HotList)


                        Dim timeLockRcd As Integer = 1
                        ' A result of 999 switches on evaluation mode and 0 switches it off. Any
                        ' other code reopens the previous company, shows the navigator and leaves.
                        timeLockRcd = gf_LicKeyCheck60()
                        If timeLockRcd <> 0 And timeLockRcd <> 999 Then
                            MsgBox(My.Resources.ApplicationName & " CheckTimeLock returned the error number " & timeLockRcd, MsgBoxStyle.Critical, "TimeLock Error")
                            fp_OpenAccessDB(True, ls_PrevCompanyDir)
                            If Not IsLoaded("frmNavCompany", False) Then
                                Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                            End If
                            Exit Sub
                        ElseIf timeLockRcd = 999 Then
                            gb_InEvalMode = True
                        Else
                            gb_InEvalMode = False
                        End If

                        ' A failed login reopens the previous company, and the reloads below then
                        ' run for that company.
                        gp_SecurityCheck()
                        If gb_LoginFailed Then
                            fp_OpenAccessDB(True, ls_PrevCompanyDir)
                        End If

                        'STEP 3: HMMMMMMMMM ... GUESS WE SCREWED UP DIDNT WE ??  
                        If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
                        Else
                            gp_LoadSaveToolbar(Me, True)

                        End If
                        gp_GetReportDir()
                        gp_GetDefInvNames()
                        gp_GetLastInvNum(-1)

                        If Not IsLoaded("frmNavCompany", False) Then
                            Me.mnuView(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(Me.MainMenu.Tools("mnuViewNavigator"), Nothing))
                        End If
                        ' Here custom labels load after the navigator check. The other open
                        ' branches load them before it.
                        gp_FloodCustomLabels("ALL")

                    End If


                Case "kBQWind2"  '11/17/2010  Feature:3.1107
                    ' A single paid user gets the lite message and the conversion program is never
                    ' started.
                    If gvi_NumOfPaidUsers = 1 Then
                        MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Else
                        ' fp_ViewAllLoggedUsers runs before the permission check, so it runs even
                        ' when access is then refused.
                        fp_ViewAllLoggedUsers(False)  '11/08/2011  temp Fix of Mem Maining

                        ' Access is refused only when slots 24 and 25 are both 0. Either one being
                        ' nonzero is enough.
                        If gi_MainSec(24) = 0 And gi_MainSec(25) = 0 Then
                            MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Dim sTemp As String
                        ' The conversion program is started from the application folder AppPath.
                        ' The handler does not wait for it to finish.
                        sTemp = AppPath & "\" & "BQWind2Conversion2013.exe"
                        Process.Start(sTemp)
                    End If


            End Select
        End If

    End Sub
#End Region
End Class
