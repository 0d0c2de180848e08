Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Who is logged in and what the user may do. The rights come from SecurityTable, one row per
''' employee and module: Settings holds the module's flags separated by "|" (1 allowed, 0
''' denied). Module 0 is the main list (gi_MainSec(n) is flag n; flag 0 of that row is the
''' encoded password); each other array is the row whose ModuleID is the gi_MainSec index that
''' opens it (gi_ActivitySec: 1, gi_BillReviewSec: 4, gi_BudgetSec: 5, gi_ClientSec: 6,
''' gi_CompanySec: 7, gi_EmployeeSec: 9, gi_ExpLogSec: 10, gi_FeeScheduleSec: 11,
''' gi_FeeScheduleExpSec: 12, gi_ProjectSec: 16, gi_ReportsMenuStandardSec: 17,
''' gi_ExpenseCodeSec: 21, gi_UtilitiesSec: 22, gi_VendorSec: 29, gi_TimeEntrySec: 30,
''' gi_TimerSec: 31, gi_NavigatorSec: 32, gi_EstimateSec: 33, gi_ReminderSec: 34,
''' gi_LogViewerSec: 35, gi_TermsSec: 38, gi_ProjectJournalSec: 42, gi_ChartOfAccounts: 45,
''' gi_PJCategorySec: 48, gi_PTOSec: 49, gi_FileLinking: 51, gi_AssignSec: 52,
''' gi_AllocateHoursUnits: 54, gi_AP_Deposits: 57). A missing row or flag allows. SUPERVISOR,
''' and everyone while security is off, has every right.
''' </summary>
Partial Module mdlSecurity

    Public gs_UserID As String = "SUPERVISOR"
    Public gs_LoginID As String = "SUPERVISOR"
    Public gb_SecurityOn As Boolean = False
    Public gb_LoginFailed As Boolean = False
    Public gb_HideFeaturesThatIDontHaveAccess As Boolean = False

    Private Const cFlags As Integer = 100
    Public gi_MainSec(cFlags) As Integer
    Public gi_ActivitySec(cFlags) As Integer
    Public gi_BillReviewSec(cFlags) As Integer
    Public gi_BudgetSec(cFlags) As Integer
    Public gi_ClientSec(cFlags) As Integer
    Public gi_CompanySec(cFlags) As Integer
    Public gi_EmployeeSec(cFlags) As Integer
    Public gi_ExpLogSec(cFlags) As Integer
    Public gi_FeeScheduleSec(cFlags) As Integer
    Public gi_FeeScheduleExpSec(cFlags) As Integer
    Public gi_ProjectSec(cFlags) As Integer
    Public gi_ReportsMenuStandardSec(cFlags) As Integer
    Public gi_ExpenseCodeSec(cFlags) As Integer
    Public gi_UtilitiesSec(cFlags) As Integer
    Public gi_VendorSec(cFlags) As Integer
    Public gi_TimeEntrySec(cFlags) As Integer
    Public gi_TimerSec(cFlags) As Integer
    Public gi_NavigatorSec(cFlags) As Integer
    Public gi_EstimateSec(cFlags) As Integer
    Public gi_ReminderSec(cFlags) As Integer
    Public gi_LogViewerSec(cFlags) As Integer
    Public gi_TermsSec(cFlags) As Integer
    Public gi_ProjectJournalSec(cFlags) As Integer
    Public gi_ChartOfAccounts(cFlags) As Integer
    Public gi_PJCategorySec(cFlags) As Integer
    Public gi_PTOSec(cFlags) As Integer
    Public gi_FileLinking(cFlags) As Integer
    Public gi_AssignSec(cFlags) As Integer
    Public gi_AllocateHoursUnits(cFlags) As Integer
    Public gi_AP_Deposits(cFlags) As Integer

    ''' <summary>Fills every rights array for gs_UserID from SecurityTable.</summary>
    Public Sub gp_fillSecurityArrays()
        Dim ldt As DataTable = Nothing
        If gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR" Then
            Try
                Using lda As New OleDbDataAdapter("SELECT ModuleID, Settings FROM SecurityTable WHERE EmployeeID = ?", gf_Connection(Nothing))
                    lda.SelectCommand.Parameters.AddWithValue("?", gs_UserID)
                    ldt = New DataTable
                    lda.Fill(ldt)
                End Using
            Catch ex As Exception
                ldt = Nothing
            End Try
        End If
        fp_Fill(gi_MainSec, ldt, 0)
        fp_Fill(gi_ActivitySec, ldt, 1) : fp_Fill(gi_BillReviewSec, ldt, 4) : fp_Fill(gi_BudgetSec, ldt, 5)
        fp_Fill(gi_ClientSec, ldt, 6) : fp_Fill(gi_CompanySec, ldt, 7) : fp_Fill(gi_EmployeeSec, ldt, 9)
        fp_Fill(gi_ExpLogSec, ldt, 10) : fp_Fill(gi_FeeScheduleSec, ldt, 11) : fp_Fill(gi_FeeScheduleExpSec, ldt, 12)
        fp_Fill(gi_ProjectSec, ldt, 16) : fp_Fill(gi_ReportsMenuStandardSec, ldt, 17) : fp_Fill(gi_ExpenseCodeSec, ldt, 21)
        fp_Fill(gi_UtilitiesSec, ldt, 22) : fp_Fill(gi_VendorSec, ldt, 29) : fp_Fill(gi_TimeEntrySec, ldt, 30)
        fp_Fill(gi_TimerSec, ldt, 31) : fp_Fill(gi_NavigatorSec, ldt, 32) : fp_Fill(gi_EstimateSec, ldt, 33)
        fp_Fill(gi_ReminderSec, ldt, 34) : fp_Fill(gi_LogViewerSec, ldt, 35) : fp_Fill(gi_TermsSec, ldt, 38)
        fp_Fill(gi_ProjectJournalSec, ldt, 42) : fp_Fill(gi_ChartOfAccounts, ldt, 45) : fp_Fill(gi_PJCategorySec, ldt, 48)
        fp_Fill(gi_PTOSec, ldt, 49) : fp_Fill(gi_FileLinking, ldt, 51) : fp_Fill(gi_AssignSec, ldt, 52)
        fp_Fill(gi_AllocateHoursUnits, ldt, 54) : fp_Fill(gi_AP_Deposits, ldt, 57)
    End Sub

    Private Sub fp_Fill(ByVal pa As Integer(), ByVal pdt As DataTable, ByVal piModule As Integer)
        For i As Integer = 0 To pa.Length - 1
            pa(i) = 1
        Next
        If pdt Is Nothing Then Exit Sub
        Dim la As DataRow() = pdt.Select("ModuleID = " & piModule)
        If la.Length = 0 Then Exit Sub
        Dim ls_Flags As String() = CStr(la(0)("Settings") & "").Split("|"c)
        ' In module 0 the first part is the password, not a flag.
        For i As Integer = If(piModule = 0, 1, 0) To Math.Min(ls_Flags.Length, pa.Length) - 1
            pa(i) = If(ff_Allowed(ls_Flags(i)), 1, 0)
        Next
    End Sub

    Private Function ff_Allowed(ByVal psFlag As String) As Boolean
        psFlag = psFlag.Trim
        If psFlag = "" Then Return True
        If IsNumeric(psFlag) Then Return CDbl(psFlag) <> 0
        Dim lb As Boolean
        If Boolean.TryParse(psFlag, lb) Then Return lb
        Return True
    End Function

    ''' <summary>True while security (logging in with rights) is turned on.</summary>
    Public Function isSecurityOn() As Boolean
        Return gb_SecurityOn
    End Function

    ''' <summary>Whether the user may open the screen; shows the permissions message when not.</summary>
    Public Function gf_SecurityAllowOpenForm(ByVal psFormName As String) As Boolean
        Dim li_Main As Integer = -1
        Select Case psFormName.ToUpper
            Case "FRMAPACCOUNTRECONCILIATION" : li_Main = 59
            Case "FRMAPDEPOSITS" : li_Main = 57
            Case "FRMCHARTOFACCOUNTS" : li_Main = 45
        End Select
        If li_Main < 0 OrElse Not gb_SecurityOn OrElse gs_UserID.Trim.ToUpper = "SUPERVISOR" OrElse gi_MainSec(li_Main) <> 0 Then Return True
        MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>
    ''' Turns the main window's menu items for the modules the user may not use off (or hides
    ''' them when the user chose to hide features without access); psKey limits it to one item.
    ''' </summary>
    Public Sub gp_ModifyMainMenu(ByVal psKey As String)
        Dim la As New Dictionary(Of String, Integer) From {
            {"mnuViewActivity", 1}, {"mnuViewClient", 6}, {"mnuViewEmployee", 9}, {"mnuViewFee", 11}, {"mnuViewFeeExp", 12},
            {"mnuViewExpense", 21}, {"mnuProjectsBudget", 5}, {"mnuProjectsEstimate", 33}, {"kChartOfAccount", 45},
            {"kMakeDeposits", 57}, {"kAllocateUnits", 54}, {"kLogViewer", 35}}
        Dim lMain As frmMain = TryCast(Application.OpenForms("frmMain"), frmMain)
        If lMain Is Nothing Then Exit Sub
        Dim lb_All As Boolean = Not gb_SecurityOn OrElse gs_UserID.Trim.ToUpper = "SUPERVISOR"
        For Each lKV As KeyValuePair(Of String, Integer) In la
            If psKey <> "" AndAlso Not String.Equals(psKey, lKV.Key, StringComparison.OrdinalIgnoreCase) Then Continue For
            Try
                Dim lb_Allowed As Boolean = lb_All OrElse gi_MainSec(lKV.Value) <> 0
                Dim lTool As Infragistics.Win.UltraWinToolbars.ToolBase = lMain.MainMenu.Tools(lKV.Key)
                lTool.SharedProps.Enabled = lb_Allowed
                If gb_HideFeaturesThatIDontHaveAccess Then lTool.SharedProps.Visible = lb_Allowed
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>Notes a user's log-in ("LOGIN") or log-off ("LOGOFF") on this computer in BQUsers.</summary>
    Public Function gf_UserLog(ByVal psUserID As String, ByVal psAction As String) As Boolean
        Try
            Using lcmd As New OleDbCommand("DELETE FROM BQUsers WHERE EmployeeID = ? AND Misc1 = ? AND Misc2 = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", psUserID)
                lcmd.Parameters.AddWithValue("?", gs_ProdCode)
                lcmd.Parameters.AddWithValue("?", SystemInformation.ComputerName)
                lcmd.ExecuteNonQuery()
            End Using
            If psAction.ToUpper = "LOGIN" Then
                Using lcmd As New OleDbCommand("INSERT INTO BQUsers (EmployeeID, LoginTime, Misc1, Misc2) VALUES (?, ?, ?, ?)", gf_Connection(Nothing))
                    lcmd.Parameters.AddWithValue("?", psUserID)
                    lcmd.Parameters.AddWithValue("?", Now)
                    lcmd.Parameters.AddWithValue("?", gs_ProdCode)
                    lcmd.Parameters.AddWithValue("?", SystemInformation.ComputerName)
                    lcmd.ExecuteNonQuery()
                End Using
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
