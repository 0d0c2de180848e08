Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.IO

Partial Module mdlMain

    ' Registry key (under the program's own root) that names the last company and its provider.
    Friend Const gs_StartupRegPath As String = "SOFTWARE\BQE\BQ2013\"
    ' Set when the start-up made a new company file; its details are then asked for.
    Private fb_NewCompany As Boolean = False

    '*******************************************************************************
    'Effect: program start. Opens the last company (or creates one the first time), reads
    '        the company and its settings, checks the licence, logs the user in, fills the
    '        security arrays and runs the main window.
    'Called by: the run time (start object LanteVo.mdlMain)
    '*******************************************************************************
    Public Sub Main()
        Dim lf_Splash As frmSplash
        Dim li_LicRV As Integer

        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        ' An error a screen does not handle is reported, and the program goes on.
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf lp_UnhandledException

        lf_Splash = New frmSplash
        lf_Splash.Show()
        lp_Progress(lf_Splash, "Opening company...", 10)

        'STEP 1: open the last company, or create one the first time
        If Not gf_OpenStartupCompany() Then
            lf_Splash.Close()
            End
        End If

        'STEP 2: company information and settings
        lp_Progress(lf_Splash, "Reading company information...", 35)
        gp_GetCompanyInfo(True)

        'STEP 3: licence; with no key entered the program runs as an evaluation copy
        lp_Progress(lf_Splash, "Checking licence...", 50)
        li_LicRV = gf_LicKeyCheck60()
        If li_LicRV = 999 Then
            gb_InEvalMode = True
        ElseIf li_LicRV = 0 Then
            gb_InEvalMode = False
        Else
            lf_Splash.Close()
            MsgBox(My.Resources.ApplicationName & " CheckTimeLock returned the error number " & li_LicRV, MsgBoxStyle.Critical, "TimeLock Error")
            End
        End If
        frmMain.dbSet()

        'STEP 4: log in; one retry, a second failure ends the program
        lp_Progress(lf_Splash, "Logging in...", 65)
        lf_Splash.Hide()
        gp_SecurityCheck()
        If gb_LoginFailed Then
            gp_SecurityCheck()
            If gb_LoginFailed Then
                End
            End If
        End If
        lf_Splash.Show()

        'STEP 5: rights and the remaining settings
        lp_Progress(lf_Splash, "Loading security, please wait...", 80)
        gp_fillSecurityArrays()
        gp_GetReportDir()
        gp_GetDefInvNames()
        gp_GetLastInvNum(-1)

        'STEP 6: the main window; the rest of the start-up runs once it is shown
        lp_FirstRunDefaults()
        lp_Progress(lf_Splash, "Loading " & My.Resources.ApplicationName & "...", 95)
        Dim lf_Main As frmMain = frmMain.DefInstance
        lf_Main.fp_LoadHotList()
        lf_Main.fp_AddAccountRegisterMenuItems()
        lf_Splash.Close()
        lf_Splash.Dispose()
        ' Show runs frmMain_Load to its end; the rest of the start-up needs the loaded window.
        lf_Main.Show()
        lp_FinishStartup(lf_Main)
        ' The run ends when the main window goes. Its closing code disposes it and the click that
        ' closed it still reaches frmMain.DefInstance afterwards, which makes a new, hidden one:
        ' the disposed window must no longer be the run's main form then, as Mono's menus take
        ' their owner from it.
        Dim lo_Run As New ApplicationContext(lf_Main)
        AddHandler lf_Main.Disposed, Sub()
                                         lo_Run.MainForm = Nothing
                                         lo_Run.ExitThread()
                                     End Sub
        System.Windows.Forms.Application.Run(lo_Run)
        ' The windows still open (a timer panel of its own) go with the run, as under Windows,
        ' while the display is still there rather than in the finalizer after it has gone.
        For li_Form As Integer = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            System.Windows.Forms.Application.OpenForms(li_Form).Dispose()
        Next
    End Sub

    '*******************************************************************************
    'Effect: finishes the start-up once the main window is loaded: lets menu clicks
    '        through, applies the user's menu rights, opens the navigator and reminders.
    '*******************************************************************************
    Private Sub lp_FinishStartup(ByVal lf_Main As frmMain)
        ' frmMain_Load leaves the flag set after restoring the state buttons.
        lf_Main.fb_IgnoreToolClick = False

        Try
            gp_ModifyMainMenu("")
            gp_CheckUnsavedTimersAtStartup(True)

            If GetRegistrySettings.gf_GetRegistryPrefs("GENERAL", "ON/OFF_NAVIGATOR") & "" <> "1" Then
                lf_Main.fp_LoadNavigator(lf_Main.fp_GetDefaultNavigator(), "")
            End If
            System.Windows.Forms.Application.DoEvents()
            If fb_NewCompany Then
                lf_Main.mnuView(lf_Main.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(lf_Main.MainMenu.Tools("mnuSettingsCompany"), Nothing))
            End If
            If GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "START_REMINDER", "0") <> "0" Then
                lf_Main.fp_viewReminders()
            End If
            ' Recurring schedules due today are offered once at start; TmrMain offers them again
            ' each new day.
            lf_Main.tmrRecurring.Enabled = True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' The first time the program runs on a computer the main toolbar is shown and the explorer
    ''' bar pinned open; afterwards the window keeps what the user left.
    ''' </summary>
    Private Sub lp_FirstRunDefaults()
        If GetRegistrySettings.gf_GetRegistryPrefs("GENERAL", "SHOW_MAIN_TOOLBAR") & "" = "" Then
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "SHOW_MAIN_TOOLBAR", "-1")
        End If
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", "frmMain", "ExplorerBarPinned", "") = "" Then
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "frmMain", "ExplorerBarPinned", "True")
        End If
    End Sub

    Private Sub lp_UnhandledException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        gp_ExceptionHandler(e.Exception, True, False)
    End Sub

    Private Sub lp_Progress(ByVal pf_Splash As frmSplash, ByVal ps_Text As String, ByVal pi_Value As Integer)
        pf_Splash.lblProgress.Text = ps_Text
        pf_Splash.pbLoad.Value = pi_Value
        pf_Splash.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    '*******************************************************************************
    'Effect: opens the company named in the registry; the first time (or when that file
    '        is gone) creates a new company file in the user's documents folder.
    'Returns: True when a company is open
    '*******************************************************************************
    Private Function gf_OpenStartupCompany() As Boolean
        Dim ls_Provider As String = GetRegistrySettings.gf_GetfromReg(gs_StartupRegPath, "DataProvider") & ""
        Dim ls_File As String

        If ls_Provider.ToUpper = "SQL" Then
            If gf_OpenSQLCompany() Then Return True
            MsgBox("The SQL Server database named in the settings could not be opened." & vbCrLf & _
                   "The company file on this computer is opened instead.", MsgBoxStyle.Information, My.Resources.ApplicationName)
        End If

        ls_File = GetRegistrySettings.gf_GetfromReg(gs_StartupRegPath, "Database") & ""
        If ls_File.Trim <> "" AndAlso File.Exists(gf_NativePath(ls_File)) Then
            If gf_OpenCompanyFile(ls_File) = 0 Then Return True
            MsgBox("Unable to open database " & ls_File & vbLf & "Not a " & My.Resources.ApplicationName & " Data file", MsgBoxStyle.Exclamation, My.Resources.ApplicationName)
        End If

        ' The first time (or when the last company is gone) the company file in the user's
        ' documents folder is opened, and created when it is not there.
        ls_File = Path.Combine(gf_CompanyFolder(), "Company.mdb")
        If Not File.Exists(ls_File) Then
            If Not gf_CreateCompanyFile(ls_File) Then Return False
            fb_NewCompany = True
        End If
        If gf_OpenCompanyFile(ls_File) <> 0 Then
            MsgBox("Unable to open database " & ls_File & vbLf & "Not a " & My.Resources.ApplicationName & " Data file", MsgBoxStyle.Critical, My.Resources.ApplicationName)
            Return False
        End If
        Return True
    End Function

    ''' <summary>The folder that holds the company files the program creates.</summary>
    Friend Function gf_CompanyFolder() As String
        Dim ls_Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), My.Resources.ApplicationName)
        Directory.CreateDirectory(ls_Folder)
        Return ls_Folder
    End Function

    ''' <summary>
    ''' A company file's path as the program keeps it (gs_DBDir and the registry): folders
    ''' separated by "\", as the code that takes the path apart expects.
    ''' </summary>
    Friend Function gf_ProgramPath(ByVal ps_Path As String) As String
        Return ps_Path.Replace(Path.DirectorySeparatorChar, "\"c)
    End Function

    ''' <summary>The same path as this computer's file system writes it.</summary>
    Friend Function gf_NativePath(ByVal ps_Path As String) As String
        Return ps_Path.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>The connection string of a company file.</summary>
    Friend Function gf_CompanyConnectString(ByVal ps_File As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ps_File
    End Function

    '*******************************************************************************
    'Effect: creates a new, empty company file from the schema script that ships with the
    '        program (Schema\Company.sql: CREATE TABLE statements separated by ";"); with
    '        ps_SampleName, a sample company: the records of Schema\Sample.sql follow, and the
    '        company is named ps_SampleName.
    'Returns: True when the file was created
    '*******************************************************************************
    Friend Function gf_CreateCompanyFile(ByVal ps_File As String, Optional ByVal ps_SampleName As String = "") As Boolean
        ps_File = gf_NativePath(ps_File)
        Dim la_Scripts As New List(Of String) From {gf_SchemaFile("Company.sql")}
        If ps_SampleName <> "" Then la_Scripts.Add(gf_SchemaFile("Sample.sql"))
        Dim lo_Conn As OleDbConnection = Nothing

        Try
            For Each ls_Script As String In la_Scripts
                If Not File.Exists(ls_Script) Then
                    MsgBox("The company schema " & ls_Script & " is missing; no company file can be created.", MsgBoxStyle.Critical, My.Resources.ApplicationName)
                    Return False
                End If
            Next
            ' A new company file starts empty; the script's statements make its tables.
            Directory.CreateDirectory(Path.GetDirectoryName(ps_File))
            File.WriteAllBytes(ps_File, New Byte() {})

            lo_Conn = New OleDbConnection(gf_CompanyConnectString(ps_File))
            lo_Conn.Open()
            For Each ls_Script As String In la_Scripts
                gp_RunCompanySchema(lo_Conn, ls_Script)
            Next
            If ps_SampleName <> "" Then
                Dim lo_Cmd As New OleDbCommand("UPDATE Company SET CompanyName = ?", lo_Conn)
                lo_Cmd.Parameters.AddWithValue("CompanyName", ps_SampleName)
                lo_Cmd.ExecuteNonQuery()
            End If
            Return True
        Catch ex As Exception
            MsgBox("Unable to create the company file " & ps_File & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.ApplicationName)
            Return False
        Finally
            If lo_Conn IsNot Nothing Then lo_Conn.Close()
        End Try
    End Function

    ''' <summary>A script of the Schema folder that ships with the program.</summary>
    Friend Function gf_SchemaFile(ByVal ps_Name As String) As String
        Return Path.Combine(Path.Combine(Path.GetDirectoryName(New Uri(GetType(mdlMain).Assembly.CodeBase).LocalPath), "Schema"), ps_Name)
    End Function

    ''' <summary>
    ''' Runs a script of the Schema folder (statements separated by ";") in an open database (a
    ''' company file or a SQL Server database): the company schema makes its tables and starting rows.
    ''' </summary>
    Friend Sub gp_RunCompanySchema(ByVal pcn As OleDbConnection, Optional ByVal ps_Script As String = "")
        Dim lo_Lines As New System.Text.StringBuilder
        For Each ls_Line As String In File.ReadAllLines(If(ps_Script = "", gf_SchemaFile("Company.sql"), ps_Script))
            If Not ls_Line.TrimStart.StartsWith("--") Then lo_Lines.AppendLine(ls_Line)
        Next
        For Each ls_Statement As String In lo_Lines.ToString.Split(";"c)
            If ls_Statement.Trim <> "" Then
                Dim lo_Cmd As New OleDbCommand(ls_Statement, pcn)
                lo_Cmd.ExecuteNonQuery()
            End If
        Next
    End Sub

    '*******************************************************************************
    'Effect: makes a company file the open company: checks that it is a data file of the
    '        program, sets the connection globals and opens cnGlobal.
    'Returns: 0 when open, -1 when the file is missing or not a data file
    '*******************************************************************************
    Friend Function gf_OpenCompanyFile(ByVal ps_File As String) As Integer
        Dim ls_Date As String = ""

        ps_File = gf_ProgramPath(ps_File)
        gs_TempDBDir = ps_File
        If frmMain.fp_checkValidDB(ls_Date, gf_CompanyConnectString(ps_File), ps_File) <> 0 Then
            Return -1
        End If

        If cnGlobal IsNot Nothing AndAlso cnGlobal.State = ConnectionState.Open Then cnGlobal.Close()
        gs_DataProvider = "JET"
        gs_ConnectString = gf_CompanyConnectString(ps_File)
        gs_DBDir = ps_File
        gs_directory = ps_File.Substring(0, ps_File.LastIndexOf("\"c) + 1).TrimEnd("\"c)
        If cnGlobal Is Nothing Then cnGlobal = New OleDbConnection
        cnGlobal.ConnectionString = gs_ConnectString
        cnGlobal.Open()
        Return 0
    End Function

    '*******************************************************************************
    'Effect: opens the SQL Server company named in the registry (InitialCatalog at DataSource).
    'Returns: True when open
    '*******************************************************************************
    Friend Function gf_OpenSQLCompany() As Boolean
        Dim ls_Server As String = Space(255), ls_Login As String = Space(255)
        Dim ls_Pswd As String = Space(255), ls_Database As String = Space(255)

        Try
            If frmMain.GetDBConnectString("BQ2013", System.Windows.Forms.Application.StartupPath, ls_Server, ls_Login, ls_Pswd, ls_Database) <> 0 Then
                Return False
            End If
            If cnGlobal IsNot Nothing AndAlso cnGlobal.State = ConnectionState.Open Then cnGlobal.Close()
            If cnGlobal Is Nothing Then cnGlobal = New OleDbConnection
            cnGlobal.ConnectionString = ls_Server.Trim
            cnGlobal.Open()
            gs_DataProvider = "SQL"
            gs_ConnectString = ls_Server.Trim
            gs_InitialCatalog = GetRegistrySettings.gf_GetRegSetting("BQ2013", "", "InitialCatalog", "")
            gs_DataSource = GetRegistrySettings.gf_GetRegSetting("BQ2013", "", "DataSource", "")
            gs_DBDir = gs_InitialCatalog + " at " + gs_DataSource
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '*******************************************************************************
    'Effect: opens one of the sample companies (File > Open Sample). The key is the
    '        upper-cased menu key; a sample that is not there yet is created in the samples
    '        folder with the sample records, named as its file.
    'Returns: 0 when the sample's file is ready (gs_ConnectString, gs_DBDir and
    '         gs_TempDBDir name it), else 1
    '*******************************************************************************
    Public Function gf_OpenSampleCompanyFile(ByVal ps_Key As String) As Integer
        Dim ls_Name As String

        Select Case ps_Key
            Case "MNUOPENACCSAMPLE"
                ls_Name = "Sample Accounting Firm.mdb"
            Case "MNUOPENARCSAMPLE"
                ls_Name = "Sample Architecture Firm.mdb"
            Case "MNUOPENLEGSAMPLE"
                ls_Name = "Sample Law Firm.mdb"
            Case "MNUOPENCONSAMPLE"
                ls_Name = "Sample Consulting Firm.mdb"
            Case Else
                ls_Name = "Sample Company.mdb"
        End Select

        Dim ls_File As String = Path.Combine(Path.Combine(gf_CompanyFolder(), "Samples"), ls_Name)
        If Not File.Exists(ls_File) Then
            If Not gf_CreateCompanyFile(ls_File, Path.GetFileNameWithoutExtension(ls_Name)) Then Return 1
        End If

        ls_File = gf_ProgramPath(ls_File)
        gs_TempDBDir = ls_File
        gs_DBDir = ls_File
        gs_ConnectString = gf_CompanyConnectString(ls_File)
        If cnGlobal Is Nothing Then cnGlobal = New OleDbConnection
        If cnGlobal.State = ConnectionState.Open Then cnGlobal.Close()
        cnGlobal.ConnectionString = gs_ConnectString
        cnGlobal.Open()
        Return 0
    End Function

End Module
