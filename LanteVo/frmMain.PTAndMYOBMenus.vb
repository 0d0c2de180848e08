' Handles the toolbar clicks of two accounting-link menus, PT and MYOB, by turning each tool key
' into a call that sends one kind of record out, gets one kind in, opens a matching tool, or shows
' a notice. Both handlers first refuse to run when gvi_NumOfPaidUsers is 1, showing the lite
' message instead. Single-kind items make one call and ignore its result. The All items run every
' kind in a fixed order and stop as soon as a call returns True. The smart-match items set shared
' properties on a clsLink class from the program's gs_ connection globals before calling start on
' a new instance.
#Region "Imports"
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

#End Region

Partial Public Class frmMain

    ''' <summary>
    ''' Dispatches a PT menu tool by e.Tool.Key; sender is not read. A key with no matching Case
    ''' does nothing beyond the steps that come before the Select.
    ''' </summary>
    Public Sub mnuPT(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Only a count of exactly one paid user blocks the menu; any other count, including zero,
        ' goes on.
        If gvi_NumOfPaidUsers = 1 Then
            MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
            Exit Sub
        End If

        ' bResult is used only by the two All cases, and sMessage only by the About case.
        Dim bResult As Boolean = False
        Dim sMessage As String
        ' What a get brings in is posted and applied as the program's own screens do it.
        BQPTIntegration2013.clsSageRecords.PostBill = AddressOf gf_PostBill
        BQPTIntegration2013.clsSageRecords.ApplyPayment = AddressOf LanteVo.BQTimeEntry.TEData.ApplyPayment

        Select Case e.Tool.Key
            Case "mnuPTSyncSettings"
                ' The sync-settings item goes through the get path with the kind "Sync" rather
                ' than opening a separate settings screen, unlike the MYOB menu.
                BQPTIntegrationModule.GetDataFromPT("Sync")
            Case "mnuSendToPTActivities"
                ' Each send item passes one kind string. The return value is dropped here, so a
                ' single send cannot stop anything else.
                BQPTIntegrationModule.SendDataToPT("Activity")
            Case "mnuSendToPTExpenseItems"
                BQPTIntegrationModule.SendDataToPT("ExpenseItems")
            Case "mnuSendToPTEmployees"
                BQPTIntegrationModule.SendDataToPT("Employee")
            Case "mnuSendToPTVendors"
                BQPTIntegrationModule.SendDataToPT("Vendor")
            Case "mnuSendToPTClients"
                BQPTIntegrationModule.SendDataToPT("Client")
            Case "mnuSendToPTProjects"
                BQPTIntegrationModule.SendDataToPT("Project")
            Case "mnuSendToPTTimeEntries"
                BQPTIntegrationModule.SendDataToPT("TE")
            Case "mnuSendToPTInvoices"
                BQPTIntegrationModule.SendDataToPT("Invoice")
            Case "mnuSendToPTPayments"
                BQPTIntegrationModule.SendDataToPT("Payment")
            Case "mnuSendToPTEL"
                BQPTIntegrationModule.SendDataToPT("EL")
            Case "mnuSendToPTCOA"
                BQPTIntegrationModule.SendDataToPT("COA")
            Case "mnuSendToPTVB"
                BQPTIntegrationModule.SendDataToPT("VB")
            Case "mnuSendToPTPO"
                BQPTIntegrationModule.SendDataToPT("PO")
            Case "mnuSendToPTAll"
                ' Send-all order is Activity, ExpenseItems, Employee, Vendor, Client, Project, TE,
                ' Invoice, Payment, EL, COA, VB, PO. The first call that returns True ends the
                ' Sub; for example, a True from Vendor means Client through PO are never sent. If
                ' every call returns False, all thirteen run.
                bResult = BQPTIntegrationModule.SendDataToPT("Activity")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("ExpenseItems")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Employee")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Vendor")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Client")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Project")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("TE")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Invoice")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("Payment")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("EL")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("COA")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("VB")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.SendDataToPT("PO")
                If bResult = True Then Exit Sub

            Case "mnuGetFromPTServiceItems"
                ' On the get side, menu captions and kind strings differ: service items map to
                ' Activity, charge items to ExpenseItems, jobs to Project and expenses to EL.
                BQPTIntegrationModule.GetDataFromPT("Activity")
            Case "mnuGetFromPTChargeItems"
                BQPTIntegrationModule.GetDataFromPT("ExpenseItems")
            Case "mnuGetFromPTEmployees"
                BQPTIntegrationModule.GetDataFromPT("Employee")
            Case "mnuGetFromPTVendors"
                BQPTIntegrationModule.GetDataFromPT("Vendor")
            Case "mnuGetFromPTClients"
                BQPTIntegrationModule.GetDataFromPT("Client")
            Case "mnuGetFromPTJobs"
                BQPTIntegrationModule.GetDataFromPT("Project")
            Case "mnuGetFromPTExpenses"
                BQPTIntegrationModule.GetDataFromPT("EL")
            Case "mnuGetFromPTTimeEntries"
                BQPTIntegrationModule.GetDataFromPT("TE")
            Case "mnuGetFromPTInvoices"
                BQPTIntegrationModule.GetDataFromPT("Invoice")
            Case "mnuGetFromPTPayments"
                BQPTIntegrationModule.GetDataFromPT("Payment")
            Case "mnuGetFromPTCOA"
                BQPTIntegrationModule.GetDataFromPT("COA")
            Case "mnuGetFromPTVB"
                BQPTIntegrationModule.GetDataFromPT("VB")
            Case "mnuGetFromPTPO"
                BQPTIntegrationModule.GetDataFromPT("PO")
            Case "mnuGetFromPTAll"
                ' Get-all uses the same stop-on-True rule over the same thirteen kinds. Its order
                ' puts EL right after TE, before Invoice and Payment, whereas send-all handles EL
                ' after Payment.
                bResult = BQPTIntegrationModule.GetDataFromPT("Activity")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("ExpenseItems")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Employee")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Vendor")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Client")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Project")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("TE")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("EL")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Invoice")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("Payment")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("COA")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("VB")
                If bResult = True Then Exit Sub
                bResult = BQPTIntegrationModule.GetDataFromPT("PO")
                If bResult = True Then Exit Sub
            ' Two keys open the same tool. Provider is upper-cased and stored both on clsLink and
            ' on BQPTSMMain.bqDataProvider. Every clsLink value is set on the class itself, not on
            ' lnk, before start is called. A later start therefore sees whatever was last
            ' assigned.
            Case "mnuPTSmartMatch", "kPTSmartMatch"
                Dim lnk As BQPTSmartMatch2013.clsLink = New BQPTSmartMatch2013.clsLink
                BQPTSmartMatch2013.clsLink.Provider = gs_DataProvider.ToUpper
                BQPTSmartMatch2013.BQPTSMMain.bqDataProvider = gs_DataProvider.ToUpper
                BQPTSmartMatch2013.clsLink.Database = gs_DBDir
                BQPTSmartMatch2013.clsLink.ConnectionString = gs_ConnectString
                BQPTSmartMatch2013.clsLink.HelpFile = gsHelpFilePath
                ' HelpIndex is a fixed number passed along with HelpFile; the MYOB tool below is
                ' given a different fixed number.
                BQPTSmartMatch2013.clsLink.HelpIndex = 651
                BQPTSmartMatch2013.clsLink.ApplicationName = "VelroVio<->Sage 50 by " + My.Resources.CompanyName + ""
                lnk.start()
            Case "mnuPTAbout"
                ' The About text is built line by line with vbNewLine and shown in an information
                ' box; nothing is sent or fetched.
                sMessage = "Sage 50 Accounting software is a registered trademark of Sage Software SB, Inc." & vbNewLine
                sMessage = sMessage & "All Rights Reserved. All trademarks and copyrights are the property of their " _
                & "respective" & vbNewLine
                sMessage = sMessage & "owners. To obtain more information about Sage 50 Accounting software or any " _
                & "other" & vbNewLine
                sMessage = sMessage & "product of Sage Software SB, please visit their web site at: www.sage.com" & vbNewLine

                MsgBox(sMessage, MsgBoxStyle.Information, "About Sage 50 Accounting")

        End Select


    End Sub

    ''' <summary>
    ''' Dispatches a MYOB menu tool by e.Tool.Key in the same way as mnuPT, with three differences.
    ''' It calls SendDataToMYOB and GetDataFromMYOB unqualified, it uses upper-case kind strings,
    ''' and it assigns no posting delegates.
    ''' </summary>
    Public Sub mnuMYOB(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Same lite check as the PT menu: exactly one paid user blocks every item, About included.
        If gvi_NumOfPaidUsers = 1 Then
            MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
            Exit Sub
        End If

        Select Case e.Tool.Key
            Case "mnuMYOBSyncSettings"
                ' Unlike PT, sync settings open their own screen instead of going through a get
                ' call.
                ShowMYOBSyncSettings()

            Case "mnuSendToMYOBActivities"
                ' Every send passes an empty second argument; no item in this menu supplies
                ' anything else. The MYOB menu has no EL or VB kinds.
                Call SendDataToMYOB("ACTIVITY", "")
            Case "mnuSendToMYOBExpenseItems"
                Call SendDataToMYOB("EXPENSE", "")
            Case "mnuSendToMYOBEmployees"
                Call SendDataToMYOB("EMPLOYEE", "")
            Case "mnuSendToMYOBVendors"
                Call SendDataToMYOB("VENDOR", "")
            Case "mnuSendToMYOBClients"
                Call SendDataToMYOB("CLIENT", "")
            Case "mnuSendToMYOBProjects"
                Call SendDataToMYOB("PROJECT", "")
            Case "mnuSendToMYOBTimeEntries"
                Call SendDataToMYOB("TIME", "")
            Case "mnuSendToMYOBInvoices"
                Call SendDataToMYOB("INVOICE", "")
            Case "mnuSendToMYOBPayments"
                Call SendDataToMYOB("PAYMENT", "")
            Case "mnuSendToMYOBCOA"
                Call SendDataToMYOB("COA", "")
            Case "mnuSendToMYOBPO"
                Call SendDataToMYOB("PO", "")
            Case "mnuSendToMYOBAll"
                ' bresult is declared inside this Case, and VB gives each Case block its own
                ' scope, so the get-all Case can declare the same name. Send-all order is
                ' ACTIVITY, EXPENSE, EMPLOYEE, VENDOR, CLIENT, PROJECT, TIME, INVOICE, PAYMENT,
                ' COA, PO, stopping at the first True.
                Dim bresult As Boolean
                bresult = SendDataToMYOB("ACTIVITY", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("EXPENSE", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("EMPLOYEE", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("VENDOR", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("CLIENT", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("PROJECT", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("TIME", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("INVOICE", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("PAYMENT", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("COA", "")
                If bresult = True Then Exit Sub
                bresult = SendDataToMYOB("PO", "")
                If bresult = True Then Exit Sub
            Case "mnuGetFromMYOBActivities"
                Call GetDataFromMYOB("ACTIVITY")
            Case "mnuGetFromMYOBExpenses"
                Call GetDataFromMYOB("EXPENSE")
            Case "mnuGetFromMYOBEmployees"
                Call GetDataFromMYOB("EMPLOYEE")
            Case "mnuGetFromMYOBVendors"
                Call GetDataFromMYOB("VENDOR")
            Case "mnuGetFromMYOBClients"
                Call GetDataFromMYOB("CLIENT")
            Case "mnuGetFromMYOBJobs"
                Call GetDataFromMYOB("PROJECT")
            Case "mnuGetFromMYOBTimeEntries"
                Call GetDataFromMYOB("TIME")
            Case "mnuGetFromMYOBInvoices"
                Call GetDataFromMYOB("INVOICE")
            Case "mnuGetFromMYOBPayments"
                Call GetDataFromMYOB("PAYMENT")
            Case "mnuGetFromMYOBCOA"
                Call GetDataFromMYOB("COA")
            Case "mnuGetFromMYOBPO"
                Call GetDataFromMYOB("PO")
            Case "mnuGetFromMYOBAll"
                Dim bresult As Boolean
                ' Get-all runs the same eleven kinds in the same order as send-all, with the same
                ' stop-on-True rule. For example, a True from TIME skips INVOICE, PAYMENT, COA and
                ' PO.
                bresult = GetDataFromMYOB("ACTIVITY")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("EXPENSE")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("EMPLOYEE")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("VENDOR")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("CLIENT")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("PROJECT")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("TIME")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("INVOICE")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("PAYMENT")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("COA")
                If bresult = True Then Exit Sub
                bresult = GetDataFromMYOB("PO")
                If bresult = True Then Exit Sub
            Case "mnuSmartMatch"
                ' Unlike the PT tool, only clsLink is configured here; there is no second provider
                ' setting, and the help number differs.
                Dim lnk As BQMYOBSmartMatch2013.clsLink = New BQMYOBSmartMatch2013.clsLink
                BQMYOBSmartMatch2013.clsLink.Provider = gs_DataProvider.ToUpper
                BQMYOBSmartMatch2013.clsLink.Database = gs_DBDir
                BQMYOBSmartMatch2013.clsLink.ConnectionString = gs_ConnectString
                BQMYOBSmartMatch2013.clsLink.HelpFile = gsHelpFilePath
                BQMYOBSmartMatch2013.clsLink.HelpIndex = 518
                BQMYOBSmartMatch2013.clsLink.ApplicationName = "VelroVio<->MYOB by " + My.Resources.CompanyName + ""
                lnk.start()
            Case "mnuMYOBAbout"
                Dim sMessage As String
                ' Built and shown like the PT About box. sMessage is declared inside this Case
                ' because this handler has no method-level one.
                sMessage = "MYOB Premier is a registered trademark of MYOB Technology Pvt Ltd." & vbNewLine
                sMessage = sMessage & "To obtain more information about MYOB Premier and other products," & vbNewLine
                sMessage = sMessage & " please visit their website at:" & vbNewLine & vbNewLine
                sMessage = sMessage & "http://www.myob.com" & vbNewLine

                MsgBox(sMessage, MsgBoxStyle.Information, "About MYOB Premier")

        End Select

    End Sub
End Class
