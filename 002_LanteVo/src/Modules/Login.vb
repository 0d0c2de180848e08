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

        gf_UserLog(gs_UserID, "LOGIN")
        WriteToEventLogFile(gs_UserID + "~" + Chr(246) + "~Login~" + Chr(246) + "~Logged In~" & Chr(246) & "~" & Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" + gs_UserID + ")")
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

End Module
