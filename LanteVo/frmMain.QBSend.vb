Option Strict Off
Option Explicit On

Partial Public Class frmMain

    ''' <summary>
    ''' Sends the company's records of the list a QuickBooks "Send" tool names (mnuQBSendEmployee,
    ''' …Clients, …Projects, …Activity, …Expense, …TimeEntries; mnuQBSendAll for all the lists) to
    ''' QuickBooks, or brings in QuickBooks' time (mnuQBGetFTimeEntries) or job expenses
    ''' (mnuQBGetFJobExp), as GetDataFromQB brings the lists in: through the shared bridge when
    ''' real-time sync holds one, else through a bridge connected for this run only. False when it failed.
    ''' </summary>
    Private Function ExchangeWithQB(ByVal psKey As String) As Boolean
        Dim lo_QB As BQQBClient2013.CBQQBBridge
        Dim li_Table As enTables
        Dim lb_Get As Boolean = psKey.StartsWith("mnuQBGetF")
        Dim lb_Ret As Boolean

        If gvi_NumOfPaidUsers = 1 Then
            MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
            Return False
        End If
        Select Case psKey
            Case "mnuQBSendEmployee" : li_Table = enTables.Employee
            Case "mnuQBSendClients" : li_Table = enTables.CustomerSold
            Case "mnuQBSendProjects" : li_Table = enTables.Job
            Case "mnuQBSendActivity" : li_Table = enTables.Activity
            Case "mnuQBSendExpense" : li_Table = enTables.Expense
            Case "mnuQBSendTimeEntries", "mnuQBGetFTimeEntries" : li_Table = enTables.TimeTracking
            Case "mnuQBGetFJobExp" : li_Table = enTables.JobExpenses
            Case Else : li_Table = enTables.GetAllList
        End Select

        ' Set up as GetDataFromQB sets it up, so that both reach the same QuickBooks file.
        lo_QB = If(g_objBQQB, New BQQBClient2013.CBQQBBridge)
        lo_QB.UseBQSTable = True
        lo_QB.ConnectString = gs_ConnectString
        lo_QB.BQSettingsPath = Application.StartupPath & "\Sample_Datafile2009.bqs"
        lo_QB.IsQBSingleMode = CBool(GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "QBFileModeSingle", "0"))
        lo_QB.IsSilentMode = False
        lo_QB.UsePreferencesBQ = True
        lo_QB.HelpFilePath = gsHelpFilePath
        lo_QB.HelpID = 119
        If g_objBQQB Is Nothing AndAlso Not lo_QB.ConnectToQB(True) Then Return False
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            lb_Ret = If(lb_Get, lo_QB.GetDataFromQB(li_Table), lo_QB.SendDataToQB(li_Table))
            If lb_Ret AndAlso Not fb_QBMsgOff Then
                MessageBox.Show(If(lb_Get, "Get from QB task completed!", "Send to QB task completed!"), My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return lb_Ret
        Finally
            If g_objBQQB Is Nothing Then lo_QB.ConnectToQB(False)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

End Class
