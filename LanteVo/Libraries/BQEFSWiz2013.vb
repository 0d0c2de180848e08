Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports LanteVo

Namespace Global.BQEFSWiz2013

    ''' <summary>
    ''' The expense fee schedule wizard: asks the new schedule's ID and name, then a rate for each
    ''' expense code, and adds the schedule (FeeScheduleExp) with its rates (FeeScheduleDetailExp:
    ''' FSExpID, ExpID, Rate).
    ''' </summary>
    Public Class FrmEFSWiz

        Public Property ConnectString As String = ""
        Public Property FormBackColor As Color = Color.Empty

        Private fo_Rates As DataTable
        Private fs_FSID As Func(Of String)

        ''' <summary>
        ''' Runs the wizard, modal when pbModal. pbSecurityOn/psUserID are the login; psAppName/psRegKey
        ''' name the program's settings; pHelpFile is opened by F1.
        ''' </summary>
        Public Sub LaunchMe(ByVal pbModal As Boolean, ByVal pbSecurityOn As Boolean, ByVal psUserID As String, ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Expense Fee Schedule Wizard", "Expense fee schedule", ConnectString, "FeeScheduleExp", "FSExpID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTFEESCHEDULEEXP"
            lo.SetFixed("status", "Active")
            lo.AddPage("New expense fee schedule", "Enter an ID that no other expense fee schedule has, and its name.")
            Dim lo_ID As TextBox = lo.AddText("FSExpID", "Fee schedule ID", True)
            lo.AddText("FSName", "Name")
            fs_FSID = Function() lo_ID.Text.Trim

            Dim lo_Detail As DataColumnCollection = Nothing
            Try
                lo_Detail = lo.GetTable("SELECT * FROM FeeScheduleDetailExp WHERE 1=2").Columns
            Catch ex As Exception
                ' A company without rate lines keeps the schedule's name only.
            End Try
            If lo_Detail IsNot Nothing AndAlso lo_Detail.Contains("FSExpID") AndAlso lo_Detail.Contains("ExpID") AndAlso lo_Detail.Contains("Rate") Then
                fo_Rates = lo.AddRatePage("Expense rates", "The rate of each expense code under this schedule; leave a rate blank to keep the usual one.", _
                    "SELECT ExpID, ExpDescription FROM Expense WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY ExpID")
                AddHandler lo.Saving, AddressOf lp_SaveRates
            End If
            lo.ShowWizard(pbModal, Nothing)
        End Sub

        Private Sub lp_SaveRates(ByVal pCN As OleDbConnection, ByVal pTX As OleDbTransaction)
            For Each lRow As DataRow In fo_Rates.Rows
                If Not IsDBNull(lRow("Rate")) Then frmSetupWizard.ff_Execute(pCN, pTX, "INSERT INTO FeeScheduleDetailExp (FSExpID, ExpID, Rate) VALUES (?, ?, ?)", fs_FSID(), lRow(0), lRow("Rate"))
            Next
        End Sub

    End Class

End Namespace
