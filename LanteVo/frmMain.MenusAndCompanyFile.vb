Option Strict Off
Option Explicit On
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' The one log viewer and document management window (File > View Activity Logs,
    ' Project > Document Management).
    Private fLogView As frmLogViewer
    Private fDocMang As frmDocManagement
    ' Set by the time card while it holds copied time entries; enables Edit > Paste Special.
    Friend fbTEsCoppied As Boolean = False

    ' Number of companies the File menu's hot list remembers.
    Private Const fi_HotListSize As Integer = 4

#Region "Menu handlers"

    ''' <summary>Shows a child screen inside the main window (or on its own), in front.</summary>
    Private Sub lp_ShowChild(ByVal pForm As System.Windows.Forms.Form)
        If pForm Is Nothing Then Exit Sub
        fp_AssignParent(pForm)
        pForm.Show()
        If pForm.WindowState = FormWindowState.Minimized Then pForm.WindowState = FormWindowState.Normal
        pForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Edit menu: the editing commands act on the focused field of the active screen; Find
    ''' opens the search window, Export sends the active screen's list to Excel.
    ''' </summary>
    Public Sub mnuEdit(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If fb_IgnoreToolClick Then Exit Sub

        Select Case e.Tool.Key
            Case "mnuEditUndo"
                SendKeys.Send("^z")
            Case "mnuEditCut"
                SendKeys.Send("^x")
            Case "mnuEditCopy"
                SendKeys.Send("^c")
            Case "mnuEditPaste", "mnuEditPasteSpecial"
                SendKeys.Send("^v")
            Case "mnuEditDelete"
                SendKeys.Send("{DEL}")
            Case "mnuSelectAll"
                SendKeys.Send("^a")
            Case "mnuEditFind"
                lp_ShowChild(frmSearch.DefInstance)
            Case "mnuRefresh"
                If Me.ActiveMdiChild IsNot Nothing Then Me.ActiveMdiChild.Refresh()
            Case "kFieldChooser"
                ' Opens the column chooser of the active screen's first grid.
                If Me.ActiveMdiChild IsNot Nothing Then
                    Dim lo_Grid As Control = lf_FindGrid(Me.ActiveMdiChild)
                    If lo_Grid IsNot Nothing Then CallByName(lo_Grid, "ShowColumnChooser", CallType.Method)
                End If
            Case "kExportToExcel"
                fp_ExportToExcel()
        End Select
    End Sub

    Private Function lf_FindGrid(ByVal pControl As Control) As Control
        For Each lo_Child As Control In pControl.Controls
            If TypeOf lo_Child Is Infragistics.Win.UltraWinGrid.UltraGrid Then Return lo_Child
            Dim lo_Found As Control = lf_FindGrid(lo_Child)
            If lo_Found IsNot Nothing Then Return lo_Found
        Next
        Return Nothing
    End Function

    ''' <summary>Wizards menu: runs the setup wizard of the explorer bar item of the same job.</summary>
    Public Sub mnuWizards(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim ls_Item As String = ""
        Select Case e.Tool.Key
            Case "mnuACWizard"
                ls_Item = "Activity"
            Case "mnuExpWizard"
                ls_Item = "Expense"
        End Select
        If ls_Item <> "" Then MainExpBar_ItemClick(MainExpBar, New ItemEventArgs(MainExpBar.GetItemByKey(ls_Item)))
    End Sub

    ''' <summary>Billing menu: opens the billing screens.</summary>
    Public Sub mnuBilling(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If fb_IgnoreToolClick Then Exit Sub

        Select Case e.Tool.Key
            Case "mnuBillingReview"
                lp_ShowChild(frmBillRev.DefInstance)
            Case "mnuBillingManInv"
                lp_ShowChild(frmManInv.DefInstance)
            Case "mnuBillingInvoiceReview"
                lp_ShowChild(frmInvRev.DefInstance)
            Case "mnuBillingApply"
                lp_ShowChild(frmPayment.DefInstance)
            Case "mnuRetainerH"
                lp_ShowChild(frmRetainerBilling.DefInstance)
            Case "mnuBillingSchedule"
                lp_ShowChild(frmBillSched.DefInstance)
            Case "kCollections"
                ' Collections: the collection letters of the report filter, for the invoices still owed.
                mnuCompanyReports(sender, New ToolClickEventArgs(MainMenu.Tools("company11"), Nothing))
        End Select
    End Sub

    ''' <summary>Reports menu: the list of every report, printed as chosen.</summary>
    Public Sub mnuReports(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Select Case e.Tool.Key
            Case "mnuMoreReports"
                Dim lf_Select As New frmSelectReport
                lf_Select.fs_CallingForm = "FRMMAIN"
                lf_Select.ShowDialog()
                lf_Select.Dispose()
                lf_Select = Nothing
                ' An empty path means no report was chosen.
                If gs_SelectedRptPath <> "" Then lp_PrintReport(gs_SelectedRptPath)
        End Select
    End Sub

    Private Sub lp_PrintReport(ByVal ps_Report As String)
        Dim la_Query() As String = Nothing
        Dim la_Fields() As String = Nothing
        Cursor.Current = Cursors.WaitCursor
        gp_PrintReport("PV", ps_Report, "", 0, la_Query, la_Fields, "", True, "", False, Nothing, False, False, "", Nothing, "")
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>Memorized reports: each item holds the path of its report in its Tag.</summary>
    Public Sub mnuMemorizedReports(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If e.Tool.SharedProps.Tag & "" <> "" Then lp_PrintReport(e.Tool.SharedProps.Tag & "")
    End Sub

    ''' <summary>Favorite reports: each item holds the path of its report in its Tag.</summary>
    Public Sub mnuFavoriteReports(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If e.Tool.SharedProps.Tag & "" <> "" Then lp_PrintReport(e.Tool.SharedProps.Tag & "")
    End Sub

    ''' <summary>Aging reports.</summary>
    Public Sub mnuAging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Select Case e.Tool.Key
            Case "mnuAgingClientAddress"
                lp_PrintReport(gs_ReportDir & "Aging\Aging Report with Client Address.rpt")
        End Select
    End Sub

    ''' <summary>
    ''' Settings menu: preferences, system settings, custom labels (and turning them off), and
    ''' login security.
    ''' </summary>
    Public Sub mnuSettings(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Not guarded by fb_IgnoreToolClick: frmMain_Load runs mnuCustomLabelsOff through here.
        Select Case e.Tool.Key
            Case "mnuSettingsPreferences", "mnuSettingsSystem", "mnuCustomLabel"
                lp_ShowChild(frmSettings.DefInstance)
            Case "mnuCustomLabelsOff"
                ' The labels are filled with the state just chosen (gp_FloodCustomLabels reads it
                ' from the registry), then shown in the menus.
                GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "CustomLabelsOff", CInt(CType(MainMenu.Tools("mnuCustomLabelsOff"), StateButtonTool).Checked))
                gp_FloodCustomLabels("ALL")
                fp_DisplayCustomLabels()
            Case "kSetSecurity"
                lp_ShowChild(frmSecurity.DefInstance)
            Case "mnuSecurityOnOff"
                fp_TurnSecurityOnOff(False)
        End Select
    End Sub

    '*******************************************************************************
    'Effect: login security. With pb_MenuOnly the Security menu only shows the current
    '        state; otherwise SUPERVISOR switches it on or off for the company.
    '*******************************************************************************
    Friend Sub fp_TurnSecurityOnOff(ByVal pb_MenuOnly As Boolean)
        Dim lb_On As Boolean = gf_LoginSecurityOn()

        If Not pb_MenuOnly Then
            If gs_UserID.ToUpper <> "SUPERVISOR" Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If lb_On Then
                If MessageBox.Show("Turn login security off? Everyone will then work as SUPERVISOR.", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Else
                If MessageBox.Show("Turn login security on? Users will then log in with their user ID and password." & vbCrLf & _
                                   "Give SUPERVISOR a password under Users and Rights.", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            End If
            lb_On = Not lb_On
            ff_WriteSettings(gs_LoginSecuritySection, gs_LoginSecurityKey, IIf(lb_On, "-1", "0"))
            gb_SecurityOn = lb_On
            gp_fillSecurityArrays()
            gp_ModifyMainMenu("")
        End If

        MainMenu.Tools("mnuSecurityOnOff").SharedProps.Caption = IIf(lb_On, "Turn Login Security Off", "Turn Login Security On")
        MainMenu.Tools("mnuSecurityOnOff").SharedProps.Enabled = (gs_UserID.ToUpper = "SUPERVISOR")
    End Sub

    ''' <summary>
    ''' Utilities: backup and restore of the company file, repair, recalculation, the ID change
    ''' dialog and the report designer.
    ''' </summary>
    Public Sub mnuUtilities(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Select Case e.Tool.Key
            Case "mnuFileBackup"
                gp_filebackup()
            Case "mnuFileRestore"
                lp_RestoreCompanyFile()
            Case "mnuSettingsUtilsRepair"
                fp_UtiRepair()
            Case "munUtilsRecalcAccount"
                MainMenu.Tools("munUtilsRecalcAccount").SharedProps.Enabled = False
                fp_ReCalc()
            Case "kReportDesigner"
                fp_LaunchCRW()
            Case "mnuChangeActivityID", "mnuChangeEmployeeID", "mnuChangeAccountID", "mnuChangeVendorID", "mnuChangeProjectID", _
                 "mnuChangeExpenseID", "mnuChangeSFSID", "mnuChangeEFSID", "mnuChangeBudgetID", "mnuChangeEstimateID", "mnuChangeClientID"
                ' The same rights as the change dialog of the chart of accounts.
                If (gi_MainSec(22) = 0 Or gi_UtilitiesSec(4) = 0) AndAlso gs_UserID.ToUpper <> "SUPERVISOR" AndAlso gb_SecurityOn Then
                    MsgBox("You don't have proper security permission to use this utility", MsgBoxStyle.Information, My.Resources.ApplicationName)
                    Exit Sub
                End If
                Dim lf_Change As New frmChange
                With lf_Change
                    Select Case e.Tool.Key
                        Case "mnuChangeActivityID" : .optActivity.Checked = True
                        Case "mnuChangeEmployeeID" : .optEmp.Checked = True
                        Case "mnuChangeAccountID" : .optAccountID.Checked = True
                        Case "mnuChangeVendorID" : .optVendor.Checked = True
                        Case "mnuChangeProjectID" : .optProj.Checked = True
                        Case "mnuChangeExpenseID" : .optExpense.Checked = True
                        Case "mnuChangeSFSID" : .optSFS.Checked = True
                        Case "mnuChangeEFSID" : .optEFS.Checked = True
                        Case "mnuChangeBudgetID" : .optBudgetID.Checked = True
                        Case "mnuChangeEstimateID" : .optEstimateID.Checked = True
                        Case "mnuChangeClientID" : .optClient.Checked = True
                    End Select
                End With
                lf_Change.ShowDialog()
                lf_Change.Dispose()
        End Select
    End Sub

    '*******************************************************************************
    'Effect: puts a backup copy in place of the open company file and reopens it.
    '*******************************************************************************
    Private Sub lp_RestoreCompanyFile()
        Dim ls_File As String = gs_DBDir.Trim
        Dim lo_Dialog As New OpenFileDialog

        If gs_DataProvider.ToUpper <> "JET" Then Exit Sub
        lo_Dialog.Title = "Restore Company File"
        lo_Dialog.Filter = "All files (*.*)|*.*"
        lo_Dialog.InitialDirectory = Path.GetDirectoryName(gf_NativePath(ls_File))
        If lo_Dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        If MessageBox.Show("Replace " & ls_File & vbCrLf & "with " & lo_Dialog.FileName & "?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        fp_CloseOpenForms()
        If CopyFile(lo_Dialog.FileName, ls_File, 0) = 0 Then
            MessageBox.Show("The company file could not be restored.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        fp_OpenAccessDB(True, ls_File)
    End Sub

    ''' <summary>
    ''' QuickBooks: the synchronisation options, and bringing lists in from QuickBooks through
    ''' the QuickBooks bridge.
    ''' </summary>
    Public Sub mnuQB(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim lb_Checked As Boolean

        Select Case e.Tool.Key
            Case "mnuSingleMode"
                lb_Checked = CType(MainMenu.Tools("mnuSingleMode"), StateButtonTool).Checked
                GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "QBFileModeSingle", CInt(lb_Checked))
            Case "MnuQbDelete"
                lb_Checked = CType(MainMenu.Tools("MnuQbDelete"), StateButtonTool).Checked
                GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "QB_DELETE", CInt(lb_Checked))
            Case "MnuSubscribe"
                lb_Checked = CType(MainMenu.Tools("MnuSubscribe"), StateButtonTool).Checked
                GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "QB_MNUSUBSCRIBE", CInt(lb_Checked))
                ' While the window loads (fb_QBMsgOff) Load itself connects the bridge.
                If Not fb_QBMsgOff Then
                    If lb_Checked Then
                        MainMenu.Tools("mnuSubscribe").SharedProps.Caption = "Real-Tim&e Synchronization with QuickBooks"
                        g_objBQQB = New BQQBClient2013.CBQQBBridge
                        g_objBQQB.IsQBSingleMode = CType(MainMenu.Tools("mnuSingleMode"), StateButtonTool).Checked
                        g_objBQQB.ConnectString = gs_ConnectString
                        g_objBQQB.ConnectToQB(True)
                    Else
                        MainMenu.Tools("mnuSubscribe").SharedProps.Caption = "Real-Tim&e Sync With QuickBooks"
                        If g_objBQQB IsNot Nothing Then g_objBQQB.ConnectToQB(False)
                        g_objBQQB = Nothing
                    End If
                End If
            Case "mnuQBGetFEmployee"
                GetDataFromQB(0)
            Case "mnuQBGetFCustomers"
                GetDataFromQB(2)
            Case "mnuQBGetFJobs"
                GetDataFromQB(3)
            Case "mnuQBGetFActivity"
                GetDataFromQB(4)
            Case "mnuQBGetFExpCodes"
                GetDataFromQB(5)
            Case "mnuQBSendAll", "mnuQBSendEmployee", "mnuQBSendClients", "mnuQBSendProjects", "mnuQBSendActivity", "mnuQBSendExpense",
                 "mnuQBSendTimeEntries", "mnuQBGetFJobExp", "mnuQBGetFTimeEntries"
                ExchangeWithQB(e.Tool.Key)
        End Select
    End Sub

    ''' <summary>Accounting menu: chart of accounts, registers, vendor bills and paying them, checks, deposits, purchase orders.</summary>
    Public Sub mnuAccounting(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If fb_IgnoreToolClick Then Exit Sub

        ' The payables part needs its licence, or the evaluation.
        If gb_HasAPLicense = False And gb_InEvalMode = False Then
            MessageBox.Show(My.Resources.APMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Select Case e.Tool.Key
            Case "kChartOfAccount", "kOtherRegisters"
                ' Registers are reached from the chart of accounts.
                lp_ShowChild(My.Forms.frmChartOfAccounts)
            Case "kPrintChecks"
                lp_ShowChild(If(Application.OpenForms("frmPrintChecks"), New frmPrintChecks))
            Case "kVendorBills"
                lp_ShowChild(If(Application.OpenForms("frmVendorBills"), New frmVendorBills))
            Case "kPayVendorBills"
                lp_ShowChild(If(Application.OpenForms("frmPayBills"), New frmPayBills))
            Case "kWriteChecks"
                lp_ShowChild(If(Application.OpenForms("frmWriteChecks"), New frmWriteChecks))
            Case "kMakeDeposits"
                lp_ShowChild(My.Forms.frmAPDeposits)
            Case "kPurchaseOrder"
                lp_ShowChild(If(Application.OpenForms("frmPO"), New frmPO))
            Case "kViewExistingPO"
                Dim ls_PO As String = frmPO.ff_PickOrder()
                If ls_PO = "" Then Exit Sub
                Dim lf_PO As frmPO = If(TryCast(Application.OpenForms("frmPO"), frmPO), New frmPO)
                lp_ShowChild(lf_PO)
                lf_PO.gp_ShowOrder(ls_PO)
            Case "kAccountRecon"
                If gf_SecurityAllowOpenForm("frmAPAccountReconciliation") Then lp_ShowChild(My.Forms.frmAPAccountReconciliation)
        End Select
    End Sub

    ''' <summary>Use Register: opens the register of the account clicked (key = account ID, Tag = type).</summary>
    Public Sub fp_AccountRegister(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        gf_OpenJournal(e.Tool.SharedProps.Tag & "", e.Tool.Key)
    End Sub

    ''' <summary>The invoice wizard of the explorer bar: invoices are made in Billing Review.</summary>
    Private Sub lp_CallInvoiceWizard()
        mnuBilling(MainMenu, New ToolClickEventArgs(MainMenu.Tools("mnuBillingReview"), Nothing))
    End Sub

#End Region

#Region "Navigator"

    '*******************************************************************************
    'Effect: shows a navigator: frmNavCompany, or the role navigator frmNavRole in the role
    '        the name stands for (frmNavBM: Principal, frmNavTE: Time and Expense,
    '        frmNavBilling: Billing, frmNavAccounting: Accounting; frmNavRole: the role
    '        given, else the home page). Another navigator that is open is closed.
    '*******************************************************************************
    Friend Sub fp_LoadNavigator(ByVal ps_Navigator As String, ByVal ps_Role As String)
        Dim ls_Role As String = ""
        Dim lf_Navigator As System.Windows.Forms.Form = Nothing

        Select Case ps_Navigator
            Case "frmNavCompany"
            Case "frmNavBM"
                ls_Role = "Principal"
            Case "frmNavTE"
                ls_Role = "Time and Expense"
            Case "frmNavBilling"
                ls_Role = "Billing"
            Case "frmNavAccounting"
                ls_Role = "Accounting"
            Case Else
                ps_Navigator = "frmNavRole"
                ls_Role = IIf(ps_Role.Trim = "", "Default", ps_Role)
        End Select

        Cursor.Current = Cursors.WaitCursor
        For Each lf_Open As System.Windows.Forms.Form In New System.Collections.ArrayList(System.Windows.Forms.Application.OpenForms)
            If TypeOf lf_Open Is frmNavCompany Then
                If ps_Navigator = "frmNavCompany" Then lf_Navigator = lf_Open Else lf_Open.Close()
            ElseIf TypeOf lf_Open Is frmNavRole Then
                If ps_Navigator <> "frmNavCompany" AndAlso CType(lf_Open, frmNavRole).UseRole = ls_Role Then lf_Navigator = lf_Open Else lf_Open.Close()
            End If
        Next

        If lf_Navigator Is Nothing Then
            If ps_Navigator = "frmNavCompany" Then
                lf_Navigator = frmNavCompany.DefInstance
            Else
                lf_Navigator = New frmNavRole(ls_Role)
            End If
        End If
        lp_ShowChild(lf_Navigator)
        fs_CurrentNavigator = ps_Navigator
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>The navigator the user chose as default (frmNavCompany's check box), else the role navigator.</summary>
    Friend Function fp_GetDefaultNavigator() As String
        Return GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "DefaultNavigator", "frmNavRole")
    End Function

#End Region

#Region "Company file"

    '*******************************************************************************
    'Effect: opens a company file: the one given, or the one picked in the Open dialog;
    '        reads the company, checks the licence and remembers the file.
    'Returns: 0 (licensed) or 999 (evaluation) when open; the licence error number; -1
    '         when the file is not a data file; 1 when the dialog was cancelled
    '         (gs_TempDBDir is then empty)
    '*******************************************************************************
    Friend Function fp_OpenAccessDB(ByVal pb_ShowMsg As Boolean, ByVal ps_Path As String) As Integer
        Dim li_RV As Integer

        If ps_Path.Trim = "" Then
            diaFileOpen.FileName = ""
            If gs_DBDir.Trim <> "" AndAlso gs_DataProvider.ToUpper = "JET" Then diaFileOpen.InitialDirectory = Path.GetDirectoryName(gf_NativePath(gs_DBDir.Trim))
            If diaFileOpen.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                gs_TempDBDir = ""
                Return 1
            End If
            ps_Path = diaFileOpen.FileName
        End If

        ' The currency in use, read (once per run) while the company it comes from is open.
        Dim ls_Currency As String = BQGlobal.CurrencySymbol
        Dim lo_SQL As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(ps_Path, "^(.+) at (.+)$")
        If lo_SQL.Success AndAlso Not File.Exists(gf_NativePath(ps_Path)) Then
            ' The hot list names a SQL Server company as "<database> at <server>" (its gs_DBDir).
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "", "InitialCatalog", lo_SQL.Groups(1).Value)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "", "DataSource", lo_SQL.Groups(2).Value)
            li_RV = If(gf_OpenSQLCompany(), 0, -1)
        Else
            li_RV = gf_OpenCompanyFile(ps_Path)
        End If
        If li_RV <> 0 Then
            MessageBox.Show("Unable to open database " & ps_Path & vbLf & "Not a " & My.Resources.ApplicationName & " Data file", My.Resources.ApplicationName, MessageBoxButtons.OK)
            Return li_RV
        End If
        gp_GetCompanyInfo(True)
        lp_CheckHomeCurrency(ls_Currency)

        li_RV = gf_LicKeyCheck60()
        If li_RV = 999 Then
            gb_InEvalMode = True
        ElseIf li_RV = 0 Then
            gb_InEvalMode = False
        Else
            If pb_ShowMsg Then MsgBox(My.Resources.ApplicationName & " CheckTimeLock returned the error number " & li_RV, MsgBoxStyle.Critical, "TimeLock Error")
            Return li_RV
        End If

        dbSet()
        fp_ShowCompanyAndUser()
        Return li_RV
    End Function

    '*******************************************************************************
    'Effect: the status bar's company, its file (unless OTHER2/HIDEDBLOC hides it) and the
    '        user logged in, once the main window is open.
    '*******************************************************************************
    Friend Shared Sub fp_ShowCompanyAndUser()
        If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then Exit Sub
        With m_vb6FormDefInstance.sbFrmMain.Items(1)
            If GetRegistrySettings.gf_GetSettings("OTHER2", "HIDEDBLOC", "String", "") = "-1" Then
                .Text = Trim(gs_CoName) & " (" & gs_LoginID & ")"
            Else
                .Text = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
            End If
            .ToolTipText = .Text
        End With
    End Sub

    '*******************************************************************************
    'Effect: amounts keep the currency in use (BQGlobal reads it once a run), so a company
    '        whose home currency (setting CURRENCY_SYMBOL) differs needs a restart, which
    '        MainMenu_ToolClick asks for after the click that opened it.
    '*******************************************************************************
    Private Sub lp_CheckHomeCurrency(ByVal ps_InUse As String)
        gb_AskForRestart = (gf_GetSettings("CURRENCY", "SYMBOL", "String", Globalization.NumberFormatInfo.CurrentInfo.CurrencySymbol) <> ps_InUse)
    End Sub

    '*******************************************************************************
    'Effect: File > New > Company File: creates a company file from the schema, opens it
    '        as SUPERVISOR with security off and opens the company screen for its details.
    '*******************************************************************************
    Friend Sub fp_createNewAccessFile()
        Dim lo_Dialog As New SaveFileDialog
        Dim li_RV As Integer

        lo_Dialog.Title = "New Company"
        lo_Dialog.Filter = diaFileOpen.Filter
        lo_Dialog.InitialDirectory = gf_CompanyFolder()
        lo_Dialog.FileName = "New Company.mdb"
        If lo_Dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        If Not gf_CreateCompanyFile(lo_Dialog.FileName) Then Exit Sub

        li_RV = fp_OpenAccessDB(True, lo_Dialog.FileName)
        If li_RV <> 0 And li_RV <> 999 Then Exit Sub

        gs_UserID = "SUPERVISOR"
        gs_LoginID = "SUPERVISOR"
        gb_SecurityOn = False
        gp_fillSecurityArrays()
        gp_ModifyMainMenu("")
        gp_GetReportDir()
        gp_GetDefInvNames()
        gp_GetLastInvNum(-1)
        gp_FloodCustomLabels("ALL")
        sbFrmMain.Items(1).Text = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
        fp_SettingsCompany()
    End Sub

    '*******************************************************************************
    'Effect: File > New > SQL Server: the SQL Server dialog makes the database; it is then
    '        opened. Returns 2 when nothing was made.
    '*******************************************************************************
    Friend Function fp_createNewFile(ByVal ps_Type As String) As Integer
        Dim lf_SSDB As New frmSSDB
        lf_SSDB.upsize = False
        lf_SSDB.NewDatabase = True
        lf_SSDB.Type = ps_Type
        lf_SSDB.ShowDialog()
        lf_SSDB.Dispose()
        If Not lf_SSDB.success Then Return 2
        If Not gf_OpenSQLCompany() Then Return 2
        gp_GetCompanyInfo(False)
        dbSet()
        sbFrmMain.Items(1).Text = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
        Return 0
    End Function

    '*******************************************************************************
    'Effect: File > Open > SQL Server: the SQL Server dialog names the database, which is
    '        then opened; when it can't be, the company file opened before is reopened.
    '*******************************************************************************
    Friend Sub fp_openDB(ByVal ps_Type As String)
        Dim ls_PrevProvider As String = gs_DataProvider
        Dim ls_PrevDir As String = gs_DBDir

        Dim ls_Currency As String = BQGlobal.CurrencySymbol
        Dim lf_SSDB As New frmSSDB
        lf_SSDB.upsize = False
        lf_SSDB.Type = ps_Type
        lf_SSDB.ShowDialog()
        lf_SSDB.Dispose()
        If lf_SSDB.success AndAlso gf_OpenSQLCompany() Then
            gp_GetCompanyInfo(False)
            lp_CheckHomeCurrency(ls_Currency)
            dbSet()
        ElseIf ls_PrevProvider.ToUpper = "JET" Then
            gf_OpenCompanyFile(ls_PrevDir)
        End If
        sbFrmMain.Items(1).Text = Trim(gs_CoName) & " -- " & gs_DBDir.Trim & " (" & gs_LoginID & ")"
    End Sub

    '*******************************************************************************
    'Effect: checks that a connection string opens a data file of the program (its
    '        settings table answers). pEffectiveDate gets the date the file was last written.
    'Returns: 0 when valid, -1 when not
    '*******************************************************************************
    Friend Shared Function fp_checkValidDB(ByRef pEffectiveDate As String, ByVal ps_ConnectString As String, ByVal ps_DBDir As String) As Integer
        Dim lo_Conn As System.Data.OleDb.OleDbConnection = Nothing
        Try
            Dim ls_File As String = gf_NativePath(ps_DBDir.Replace(Chr(0), "").Trim)
            If ls_File = "" OrElse Not File.Exists(ls_File) Then Return -1
            pEffectiveDate = File.GetLastWriteTime(ls_File).ToShortDateString
            lo_Conn = New System.Data.OleDb.OleDbConnection(ps_ConnectString)
            lo_Conn.Open()
            Dim lo_Cmd As New System.Data.OleDb.OleDbCommand("SELECT COUNT(*) FROM BQSTABLE", lo_Conn)
            lo_Cmd.ExecuteScalar()
            Return 0
        Catch ex As Exception
            Return -1
        Finally
            If lo_Conn IsNot Nothing Then lo_Conn.Close()
        End Try
    End Function

    '*******************************************************************************
    'Effect: makes the open company the one the program starts with next time and puts it
    '        at the top of the File menu's hot list (a SQL Server one as "<database> at <server>");
    '        Use Register lists its registers.
    '*******************************************************************************
    Friend Shared Sub dbSet()
        Dim la_List As New System.Collections.Generic.List(Of String)

        If m_vb6FormDefInstance IsNot Nothing AndAlso Not m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance.fp_AddAccountRegisterMenuItems()
        GetRegistrySettings.gp_WritetoReg(gs_StartupRegPath, "DataProvider", IIf(gs_DataProvider.ToUpper = "SQL", "SQL", "JET"))
        If gs_DataProvider.ToUpper <> "SQL" Then GetRegistrySettings.gp_WritetoReg(gs_StartupRegPath, "Database", gs_DBDir.Trim)

        la_List.Add(gs_DBDir.Trim)
        For li_I As Integer = 1 To fi_HotListSize
            Dim ls_File As String = GetRegistrySettings.gf_GetRegSetting("BQ2013", "HOTLIST", "File" & li_I, "")
            If ls_File <> "" AndAlso Not la_List.Exists(Function(s) String.Equals(s, ls_File, StringComparison.OrdinalIgnoreCase)) Then la_List.Add(ls_File)
        Next
        For li_I As Integer = 1 To fi_HotListSize
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "HOTLIST", "File" & li_I, If(li_I <= la_List.Count, la_List(li_I - 1), ""))
        Next
        If m_vb6FormDefInstance IsNot Nothing AndAlso Not m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance.fp_LoadHotList()
    End Sub

    '*******************************************************************************
    'Effect: shows the remembered companies as File > 1 to 4; each tool's Tag holds the
    '        file it opens.
    '*******************************************************************************
    Friend Sub fp_LoadHotList()
        For li_I As Integer = 1 To fi_HotListSize
            Dim ls_File As String = GetRegistrySettings.gf_GetRegSetting("BQ2013", "HOTLIST", "File" & li_I, "")
            With MainMenu.Tools("mnuFileHotlist" & li_I).SharedProps
                .Tag = ls_File
                .Caption = "&" & li_I & " " & ls_File
                .Visible = (ls_File <> "")
            End With
        Next
    End Sub

    ''' <summary>Saves the open company and the hot list for the next start.</summary>
    Friend Sub SaveRegistry()
        dbSet()
    End Sub

    '*******************************************************************************
    'Effect: the connection string of the SQL Server company named in the registry
    '        (DataSource, InitialCatalog, UserID and Password under BQ2013). The four
    '        ByRef strings get the connection string, login, password and database.
    'Returns: 0 when a server is named, 1 when not
    '*******************************************************************************
    Friend Shared Function GetDBConnectString(ByVal ps_App As String, ByVal ps_AppPath As String, ByRef ps_Server As String, ByRef ps_Login As String, ByRef ps_Password As String, ByRef ps_Database As String) As Integer
        Dim ls_Source As String = GetRegistrySettings.gf_GetRegSetting(ps_App, "", "DataSource", "")
        ps_Database = GetRegistrySettings.gf_GetRegSetting(ps_App, "", "InitialCatalog", "")
        ps_Login = GetRegistrySettings.gf_GetRegSetting(ps_App, "", "UserID", "")
        ps_Password = GetRegistrySettings.gf_GetRegSetting(ps_App, "", "Password", "")
        If ps_Password <> "" Then ps_Password = DoDecrypt(ps_Password)
        If ls_Source.Trim = "" Then Return 1

        ps_Server = "Provider=SQLOLEDB;Data Source=" & ls_Source & ";Initial Catalog=" & ps_Database
        If ps_Login = "" Then
            ps_Server &= ";Integrated Security=SSPI"
        Else
            ps_Server &= ";User ID=" & ps_Login & ";Password=" & ps_Password
        End If
        Return 0
    End Function

    ''' <summary>Copies a file (bFailIfExists non-zero keeps an existing target). Returns non-zero when copied.</summary>
    Friend Shared Function CopyFile(ByVal ps_Source As String, ByVal ps_Target As String, ByVal pi_FailIfExists As Integer) As Integer
        Try
            File.Copy(gf_NativePath(ps_Source), gf_NativePath(ps_Target), pi_FailIfExists = 0)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region

End Class
