Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Module mdlSecurity

    ' Company setting that switches login security on ("-1") or off.
    Friend Const gs_LoginSecuritySection As String = "SECURITY"
    Friend Const gs_LoginSecurityKey As String = "LOGIN_SECURITY"

    '*******************************************************************************
    'Effect: logs the user in to the open company. With login security off the user is
    '        SUPERVISOR; with it on frmLogin asks for a user ID and password.
    '        Sets gs_UserID, gs_LoginID, gb_SecurityOn and gb_LoginFailed.
    'Called by: start-up and every company open (frmMain.mnuFile, openDatabase)
    '*******************************************************************************
    Public Sub gp_SecurityCheck()
        gb_LoginFailed = False
        gb_SecurityOn = gf_LoginSecurityOn()

        If Not gb_SecurityOn Then
            gs_UserID = "SUPERVISOR"
            gs_LoginID = "SUPERVISOR"
        Else
            Dim lf_Login As New frmLogin
            lf_Login.ShowDialog()
            If Not lf_Login.LoginSuccess Then
                gb_LoginFailed = True
                lf_Login.Dispose()
                Exit Sub
            End If
            lf_Login.Dispose()
        End If

        gp_RecordLogin("")
    End Sub

    '*******************************************************************************
    'Effect: notes the log-in of gs_UserID in BQUsers and the event log, after logging off
    '        ps_Previous (the user who was logged in until now, "" for none) the same way;
    '        the open main window's status bar names the user now logged in.
    'Called by: gp_SecurityCheck, Log In as Another User (frmMain.mnuFile)
    '*******************************************************************************
    Public Sub gp_RecordLogin(ByVal ps_Previous As String)
        If ps_Previous <> "" Then lp_LogSession(ps_Previous, "LOGOFF", "Logged Out")
        lp_LogSession(gs_UserID, "LOGIN", "Logged In")
        frmMain.fp_ShowCompanyAndUser()
    End Sub

    Private Sub lp_LogSession(ByVal ps_User As String, ByVal ps_Action As String, ByVal ps_Event As String)
        gf_UserLog(ps_User, ps_Action)
        WriteToEventLogFile(ps_User + "~" + Chr(246) + "~Login~" + Chr(246) + "~" & ps_Event & "~" & Chr(246) & "~" & Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" + ps_User + ")")
    End Sub

    ''' <summary>True when the open company asks users to log in.</summary>
    Friend Function gf_LoginSecurityOn() As Boolean
        Return GetRegistrySettings.gf_GetSettings(gs_LoginSecuritySection, gs_LoginSecurityKey, "String", "0") & "" = "-1"
    End Function

    '*******************************************************************************
    'Effect: checks a user ID and password against the open company's users: SUPERVISOR,
    '        or an employee who holds a seat of the program (Employee.BQUser). The password
    '        is kept encoded before the first "|" of the user's SecurityTable row of module 0;
    '        a user without a row has no password. Passwords ignore case unless the company
    '        setting GENERAL/MPCS is "-1", as the user management screen stores them.
    'Returns: the user's ID as stored, or "" when the user or password is wrong
    '*******************************************************************************
    Friend Function gf_CheckLogin(ByVal ps_UserID As String, ByVal ps_Password As String) As String
        Dim ls_UserID As String = ""
        Dim ls_Stored As String = ""
        Dim lo_Cmd As OleDbCommand

        gp_cnGlobal(True)
        If ps_UserID.Trim.ToUpper = "SUPERVISOR" Then
            ls_UserID = "SUPERVISOR"
        Else
            lo_Cmd = New OleDbCommand("SELECT EmployeeID FROM Employee WHERE EmployeeID = ? AND BQUser = -1", cnGlobal)
            lo_Cmd.Parameters.AddWithValue("EmployeeID", ps_UserID.Trim)
            ls_UserID = lo_Cmd.ExecuteScalar() & ""
            If ls_UserID = "" Then Return ""
        End If

        lo_Cmd = New OleDbCommand("SELECT Settings FROM SecurityTable WHERE EmployeeID = ? AND ModuleID = 0", cnGlobal)
        lo_Cmd.Parameters.AddWithValue("EmployeeID", ls_UserID)
        ls_Stored = lo_Cmd.ExecuteScalar() & ""
        If ls_Stored.IndexOf("|") >= 0 Then ls_Stored = ls_Stored.Substring(0, ls_Stored.IndexOf("|"))
        If ls_Stored <> "" Then ls_Stored = DoDecrypt(ls_Stored)

        If GetRegistrySettings.gf_GetSettings("GENERAL", "MPCS", "String", "") & "" <> "-1" Then
            ls_Stored = ls_Stored.ToUpper
            ps_Password = ps_Password.ToUpper
        End If
        If ls_Stored <> ps_Password Then Return ""
        Return ls_UserID
    End Function

    '*******************************************************************************
    'Effect: stores a user's password where gf_CheckLogin reads it: encoded before the first
    '        "|" of the user's SecurityTable row of module 0, which is made when the user has
    '        none; what follows the "|" stays. Upper-cased unless GENERAL/MPCS is "-1".
    'Returns: the row's Settings as stored
    '*******************************************************************************
    Friend Function gf_SetPassword(ByVal ps_UserID As String, ByVal ps_Password As String) As String
        Dim ls_Stored As String
        Dim lo_Cmd As OleDbCommand

        If GetRegistrySettings.gf_GetSettings("GENERAL", "MPCS", "String", "") & "" <> "-1" Then ps_Password = ps_Password.ToUpper
        gp_cnGlobal(True)
        lo_Cmd = New OleDbCommand("SELECT Settings FROM SecurityTable WHERE EmployeeID = ? AND ModuleID = 0", cnGlobal)
        lo_Cmd.Parameters.AddWithValue("EmployeeID", ps_UserID)
        ls_Stored = lo_Cmd.ExecuteScalar() & ""
        ls_Stored = DoEncrypt(ps_Password) & If(ls_Stored.IndexOf("|") >= 0, ls_Stored.Substring(ls_Stored.IndexOf("|")), "|")

        lo_Cmd = New OleDbCommand("UPDATE SecurityTable SET Settings = ? WHERE EmployeeID = ? AND ModuleID = 0", cnGlobal)
        lo_Cmd.Parameters.AddWithValue("Settings", ls_Stored)
        lo_Cmd.Parameters.AddWithValue("EmployeeID", ps_UserID)
        If lo_Cmd.ExecuteNonQuery() = 0 Then
            lo_Cmd = New OleDbCommand("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES (?, 0, ?)", cnGlobal)
            lo_Cmd.Parameters.AddWithValue("EmployeeID", ps_UserID)
            lo_Cmd.Parameters.AddWithValue("Settings", ls_Stored)
            lo_Cmd.ExecuteNonQuery()
        End If
        Return ls_Stored
    End Function

End Module
