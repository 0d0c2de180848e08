Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports LanteVo

Namespace Global.BQSFSWiz2013

    ''' <summary>
    ''' The service fee schedule wizard: asks the new schedule's ID and name, then a rate for each
    ''' activity code and (for a user allowed to see employee rates) for each employee, and adds the
    ''' schedule (FeeSchedule) with its rates (FeeScheduleDetail: FSID, ActivityID or EmployeeID, Rate).
    ''' </summary>
    Public Class FrmSFSWiz

        ''' <summary>Whether the user may see and set employee rates.</summary>
        Public Property gb_AccessEmployeeRate As Boolean
        Public Property ConnectString As String = ""
        Public Property FormBackColor As Color = Color.Empty

        Private fo_ActivityRates As DataTable
        Private fo_EmployeeRates As DataTable
        Private fs_FSID As Func(Of String)

        ''' <summary>
        ''' Runs the wizard, modal when pbModal. pbSecurityOn/psUserID are the login; psAppName/psRegKey
        ''' name the program's settings; pHelpFile is opened by F1.
        ''' </summary>
        Public Sub LaunchMe(ByVal pbModal As Boolean, ByVal pbSecurityOn As Boolean, ByVal psUserID As String, ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Service Fee Schedule Wizard", "Fee schedule", ConnectString, "FeeSchedule", "FSID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTFEESCHEDULE"
            lo.SetFixed("status", "Active")
            lo.AddPage("New service fee schedule", "Enter an ID that no other fee schedule has, and its name.")
            Dim lo_ID As TextBox = lo.AddText("FSID", "Fee schedule ID", True)
            lo.AddText("FSName", "Name")
            fs_FSID = Function() lo_ID.Text.Trim

            Dim lo_Detail As DataColumnCollection = Nothing
            Try
                lo_Detail = lo.GetTable("SELECT * FROM FeeScheduleDetail WHERE 1=2").Columns
            Catch ex As Exception
                ' A company without rate lines keeps the schedule's name only.
            End Try
            If lo_Detail IsNot Nothing AndAlso lo_Detail.Contains("FSID") AndAlso lo_Detail.Contains("Rate") Then
                If lo_Detail.Contains("ActivityID") Then
                    fo_ActivityRates = lo.AddRatePage("Activity rates", "The hourly rate of each activity under this schedule; leave a rate blank to keep the usual one.", _
                        "SELECT ActivityID, ActivityDescription FROM Activity WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY ActivityID")
                End If
                If gb_AccessEmployeeRate AndAlso lo_Detail.Contains("EmployeeID") Then
                    fo_EmployeeRates = lo.AddRatePage("Employee rates", "The hourly rate of each employee under this schedule; leave a rate blank to keep the usual one.", _
                        "SELECT EmployeeID, EmpFName, EmpLname FROM Employee WHERE isSub = 0 AND (Status = 'Active' OR Status IS NULL) ORDER BY EmployeeID")
                End If
                AddHandler lo.Saving, AddressOf lp_SaveRates
            End If
            lo.ShowWizard(pbModal, Nothing)
        End Sub

        Private Sub lp_SaveRates(ByVal pCN As OleDbConnection, ByVal pTX As OleDbTransaction)
            If fo_ActivityRates IsNot Nothing Then
                For Each lRow As DataRow In fo_ActivityRates.Rows
                    If Not IsDBNull(lRow("Rate")) Then frmSetupWizard.ff_Execute(pCN, pTX, "INSERT INTO FeeScheduleDetail (FSID, ActivityID, Rate) VALUES (?, ?, ?)", fs_FSID(), lRow(0), lRow("Rate"))
                Next
            End If
            If fo_EmployeeRates IsNot Nothing Then
                For Each lRow As DataRow In fo_EmployeeRates.Rows
                    If Not IsDBNull(lRow("Rate")) Then frmSetupWizard.ff_Execute(pCN, pTX, "INSERT INTO FeeScheduleDetail (FSID, EmployeeID, Rate) VALUES (?, ?, ?)", fs_FSID(), lRow(0), lRow("Rate"))
                Next
            End If
        End Sub

    End Class

End Namespace
