' Routes every click from the main form's MainMenu toolbar manager to the handler for that feature
' area. A tool that sits inside a popup menu is sent on by its owning menu's key, and the handler
' gets the original sender and event arguments. A toolbar-only tool is matched first by its
' numeric Tag and then by its key. For a key match, the code looks up a MainMenu tool and passes a
' new ToolClickEventArgs for that tool to the handler. Around the dispatch it shows a wait cursor
' and a loading message in the status bar, restores both afterwards, and closes the main form with
' a notice when gb_AskForRestart is set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Events "

    ''' <summary>
    ''' Handlers are called synchronously, so the wait cursor and status text stay up for the whole
    ''' handler run. The follow-up steps (cursor reset, status clear, restart check) run after the
    ''' handler returns, unless it throws.
    ''' </summary>
    Public Sub MainMenu_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainMenu.ToolClick

        ' Holds the menu tool that a toolbar-only key is redirected to. It is assigned only in the
        ' key-based Select below, so it stays Nothing for popup-menu clicks and for unmatched
        ' keys, which later decides whether DoEvents runs.
        Dim uTool As ToolBase

        ' lRefresh marks time-and-expense screens whose handler may leave its own status bar text;
        ' sMsg holds the restart notice.
        Dim lRefresh As Boolean, sMsg As String

        Try

            ' Lets other code suppress click handling; the exit comes before the cursor or status
            ' bar are touched, so nothing needs restoring.
            If fb_IgnoreToolClick Then Exit Sub

            lRefresh = False
            ' Set before dispatch and reset both after it and in the Catch, so a failing handler
            ' does not leave the wait cursor showing.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' The exact text, leading space included, is compared again after dispatch, so
            ' changing it here means changing that comparison too.
            DefInstance.sbFrmMain.Items(0).Text = " Loading please wait..."

            ' A non-Nothing OwningMenu means the clicked tool instance lives inside a popup menu.
            ' Such clicks go straight to the area handler with the original sender and e, and that
            ' handler sorts out the specific item.
            If Not e.Tool.OwningMenu Is Nothing Then
                ' The key is lower-cased, so these all-lower-case labels match however the menu
                ' keys are capitalised; the toolbar Select further down does no such conversion
                ' and is case-sensitive.
                Select Case e.Tool.OwningMenu.Key.ToLower
                    Case "mnufile", "mnufilenew", "mnufileopen", "mnufileopensample"
                        ' The timer is stopped while file operations run and restarted in Finally,
                        ' so it comes back on even when mnuFile throws; the exception still
                        ' reaches the outer Catch.
                        TmrMain.Enabled = False
                        Try
                            mnuFile(sender, e)
                        Finally
                            TmrMain.Enabled = True
                        End Try
                    Case "mnuedit"
                        mnuEdit(sender, e)
                    Case "mnuview"
                        mnuView(sender, e)
                    Case "wizards"
                        mnuWizards(sender, e)
                    Case "mnuprojects"
                        mnuProjects(sender, e)
                    ' The project assignment and journal menus share the projects handler rather
                    ' than having handlers of their own.
                    Case "kprojectassign"
                        mnuProjects(sender, e)
                    Case "kjournal"
                        mnuProjects(sender, e)
                    ' Goes to the time-and-expense handler but, unlike the next case, leaves
                    ' lRefresh False, so the status bar text is always cleared afterwards.
                    Case "kptomnu"
                        mnuTimeExp(sender, e)
                    Case "mnutimeexpense", "kentertime", "kenterexpense", "kreviewtimeexpense"
                        mnuTimeExp(sender, e)
                        ' Lets any status text written by the time-and-expense handler survive the
                        ' check after dispatch.
                        lRefresh = True
                    Case "mnubilling", "kcreateinvoices", "kreviewinvoices", "kreceivepayments", "kcollections"
                        mnuBilling(sender, e)
                    Case "mnureports"
                        mnuReports(sender, e)
                    Case "mnumemorizedreports"
                        mnuMemorizedReports(sender, e)
                    Case "mnuaging"
                        mnuAging(sender, e)
                    Case "mnubillings", "mnupayment"
                        mnuBillingReports(sender, e)
                    Case "mnuclient"
                        mnuClientReports(sender, e)
                    Case "mnucompany"
                        mnuCompanyReports(sender, e)
                    Case "mnuemployee"
                        mnuEmployeeReports(sender, e)
                    Case "mnuproject"
                        mnuProjectReports(sender, e)
                    Case "mnusettings", "mnusecurity"
                        mnuSettings(sender, e)
                    Case "mnusettingsutils", "menurepairdb", "mnuchange"
                        mnuUtilities(sender, e)
                    Case "menuqb", "mnuqbsend", "mnuqbget", "mnuqbsync"
                        mnuQB(sender, e)
                    Case "mnuexportinvtoledes"
                        mnuExportInvToLedes(sender, e)
                    Case "mnupt", "mnuptsyncsettings", "mnusendtopt", "mnugetfrompt", "mnusyncwithpt", "mnuptabout", "kptsmartmatch"
                        mnuPT(sender, e)
                    Case "mnumyob", "mnumyobsyncsettings", "mnusendtomyob", "mnugetfrommyob", "mnumyobabout"
                        mnuMYOB(sender, e)
                    Case "keyaccounts", "mnuap"
                        mnuAccounting(sender, e)
                    Case "mnuqbrpt"
                        mnuQBReports(sender, e)
                    Case "mnuhelp"
                        mnuHelp(sender, e)
                    Case "mnuactivity"
                        mnuActivity(sender, e)
                    Case "mnuanalysis"
                        mnuAnalysis(sender, e)
                    Case "mnuapreports"
                        mnuAP(sender, e)
                    ' Also routed to mnuFile, but TmrMain stays enabled here, unlike the file-menu
                    ' case above.
                    Case "open1"
                        mnuFile(sender, e)

                    Case "kaddons"
                        mnuAddOns(sender, e)

                    Case "mnufavorites"
                        mnuFavoriteReports(sender, e)

                    Case "kuseregister"
                        fp_AccountRegister(sender, e)
                End Select
            Else
                ' Set default menu item option form if Menu Tag is set
                Select Case e.Tool.Tag
                    ' Tag is an Object, and Option Strict Off lets it be compared with these
                    ' integers through late binding. A Tag of 1 to 6 sends the click, with its
                    ' original arguments, to that area's handler; other Tags match nothing here.
                    Case 1
                        mnuFile(sender, e)
                    Case 2
                        mnuEdit(sender, e)
                    Case 3
                        mnuView(sender, e)
                    Case 4
                        mnuProjects(sender, e)
                    Case 5
                        mnuTimeExp(sender, e)
                        lRefresh = True
                    Case 6
                        mnuBilling(sender, e)
                End Select

                ' Process other main form or toolbar only items
                Select Case e.Tool.Key
                    ' Both Select blocks run in turn, so a tool with a numbered Tag and one of
                    ' these keys reaches two handlers. Each case fetches a tool from
                    ' MainMenu.Tools and builds a ToolClickEventArgs for it with no list item. It
                    ' then calls the area handler with MainMenu as sender, so the handler receives
                    ' the menu tool's key rather than the toolbar key.
                    Case "kFind"
                        uTool = MainMenu.Tools("mnuEditFind")
                        mnuEdit(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kAC"
                        uTool = MainMenu.Tools("mnuViewActivity")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kEC"
                        uTool = MainMenu.Tools("mnuViewExpense")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kCompany"
                        ' The company button is sent through mnuView even though its target key is
                        ' a settings key, so mnuView is where mnuSettingsCompany must be handled
                        ' from this path.
                        uTool = MainMenu.Tools("mnuSettingsCompany")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kEmp"
                        uTool = MainMenu.Tools("mnuViewEmployee")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kVendor"
                        uTool = MainMenu.Tools("mnuVendors")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kClient"
                        uTool = MainMenu.Tools("mnuViewClient")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kProj"
                        uTool = MainMenu.Tools("mnuProjectsReview")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kProjCtrl"
                        uTool = MainMenu.Tools("mnuProjectControl")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    ' Matching here is case-sensitive, so this label's capital K must match the
                    ' tool key exactly, as with KEstimate and KRetainer.
                    Case "KDocMng"
                        uTool = MainMenu.Tools("mnuDocManagement")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kFS"
                        uTool = MainMenu.Tools("mnuViewFee")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kFSExp"
                        uTool = MainMenu.Tools("mnuViewFeeExp")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kBudget"
                        uTool = MainMenu.Tools("mnuProjectsBudget")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "KEstimate"
                        uTool = MainMenu.Tools("mnuProjectsEstimate")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kBS"
                        uTool = MainMenu.Tools("mnuBillingSchedule")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kTE"
                        ' The time sheet, expense log, timer and calendar screens all set lRefresh
                        ' so that their own status bar text can survive.
                        uTool = MainMenu.Tools("mnuSheetView")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                        lRefresh = True
                    Case "kEL"
                        uTool = MainMenu.Tools("mnuProjectsExpense")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                        lRefresh = True
                    Case "kTimer"
                        uTool = MainMenu.Tools("mnuViewTimer")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                        lRefresh = True
                    Case "kCalView"
                        uTool = MainMenu.Tools("mnuCalendarView")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                        lRefresh = True

                        ' Simple Time and Expense
                    Case "kSimpleTC"
                        ' The simple time card and expense log tools pass their own key through as
                        ' the target. Only the expense log sets lRefresh, so the time card's
                        ' status text is always cleared.
                        uTool = MainMenu.Tools("kSimpleTC")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kSimpleEL"
                        uTool = MainMenu.Tools("kSimpleEL")
                        mnuTimeExp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                        lRefresh = True

                    Case "kBR"
                        uTool = MainMenu.Tools("mnuBillingReview")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kMI"
                        uTool = MainMenu.Tools("mnuBillingManInv")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kIR"
                        uTool = MainMenu.Tools("mnuBillingInvoiceReview")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kPayment"
                        uTool = MainMenu.Tools("mnuBillingApply")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "KRetainer"
                        uTool = MainMenu.Tools("mnuRetainerH")
                        mnuBilling(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kRpts"
                        uTool = MainMenu.Tools("mnuMoreReports")
                        mnuReports(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kSecurity"
                        uTool = MainMenu.Tools("kSetSecurity")
                        mnuSettings(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kPrefs"
                        uTool = MainMenu.Tools("mnuSettingsPreferences")
                        mnuSettings(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kSet"
                        uTool = MainMenu.Tools("mnuSettingsSystem")
                        mnuSettings(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kCustLabel"
                        uTool = MainMenu.Tools("mnuCustomLabel")
                        mnuSettings(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kReminder"
                        uTool = MainMenu.Tools("mnuViewReminders")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kChange"
                        ' In UTL, disable renaming a Client or Project if no menu security
                        uTool = MainMenu.Tools("mnuChangeActivityID")
                        ' Entities are tested in a fixed order and the first permitted one wins.
                        ' An entity is denied when element 1 of its array is 0, when element 0 is
                        ' 0 while gb_SecurityOn is True, or when its gi_MainSec entry is 0. Or and
                        ' And do not short-circuit, so every index named is read. Example: with
                        ' gi_ActivitySec(1) = 0 this branch fails; if gi_EmployeeSec(0),
                        ' gi_EmployeeSec(1) and gi_MainSec(9) are all non-zero, the employee
                        ' rename tool is chosen.
                        If Not (gi_ActivitySec(1) = 0 Or (gi_ActivitySec(0) = 0 And gb_SecurityOn) Or gi_MainSec(1) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeActivityID")
                        ElseIf Not (gi_EmployeeSec(1) = 0 Or (gi_EmployeeSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(9) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeEmployeeID")
                        ElseIf Not (gi_ChartOfAccounts(1) = 0 Or (gi_ChartOfAccounts(0) = 0 And gb_SecurityOn) Or gi_MainSec(45) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeAccountID")
                        ElseIf Not (gi_VendorSec(1) = 0 Or (gi_VendorSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(29) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeVendorID")
                        ElseIf Not (gi_ProjectSec(1) = 0 Or (gi_ProjectSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(16) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeProjectID")
                        ElseIf Not (gi_ExpenseCodeSec(1) = 0 Or (gi_ExpenseCodeSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(21) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeExpenseID")
                        ElseIf Not (gi_FeeScheduleSec(1) = 0 Or (gi_FeeScheduleSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(11) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeSFSID")
                        ElseIf Not (gi_FeeScheduleExpSec(1) = 0 Or (gi_FeeScheduleExpSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(12) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeEFSID")
                        ElseIf Not (gi_BudgetSec(1) = 0 Or (gi_BudgetSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(5) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeBudgetID")
                        ElseIf Not (gi_EstimateSec(1) = 0 Or (gi_EstimateSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(33) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeEstimateID")
                        ElseIf Not (gi_ClientSec(1) = 0 Or (gi_ClientSec(0) = 0 And gb_SecurityOn) Or gi_MainSec(6) = 0) Then
                            uTool = MainMenu.Tools("mnuChangeClientID")
                        End If
                        ' Whichever tool was chosen goes to the utilities handler, the same
                        ' handler the mnuchange popup menu reaches.
                        mnuUtilities(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))

                    Case "kNav"
                        uTool = MainMenu.Tools("mnuViewNavigator")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kOnline"
                        ' This help-named tool is dispatched to mnuView rather than mnuHelp, so
                        ' mnuView handles its click.
                        uTool = MainMenu.Tools("mnuHelpVelroVioWeb")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kHelp"
                        uTool = MainMenu.Tools("mnuHelpContents")
                        mnuHelp(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "mnuViewDashboard"
                        uTool = MainMenu.Tools("mnuViewDashboard")
                        mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))

                    ' These accounting shortcuts reuse their own key as the target, so each must
                    ' exist in MainMenu.Tools under that same key.
                    Case "kChartOfAccount"
                        uTool = MainMenu.Tools("kChartOfAccount")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kVendorBills"
                        uTool = MainMenu.Tools("kVendorBills")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kPayVendorBills"
                        uTool = MainMenu.Tools("kPayVendorBills")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kMakeDeposits"
                        uTool = MainMenu.Tools("kMakeDeposits")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kWriteChecks"
                        uTool = MainMenu.Tools("kWriteChecks")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    Case "kOtherRegisters"
                        uTool = MainMenu.Tools("kOtherRegisters")
                        mnuAccounting(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                    ' Unit allocation is sent to the projects handler, not mnuAccounting like the
                    ' keys just above.
                    Case "kAllocateUnits"
                        uTool = MainMenu.Tools("kAllocateUnits")
                        mnuProjects(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(uTool, Nothing))
                End Select
            End If

            ' DoEvents runs only when a toolbar key was redirected through uTool. It lets pending
            ' window messages, such as repaints for a newly opened screen, be handled before the
            ' cursor and status bar are restored; popup-menu clicks skip it.
            If Not uTool Is Nothing Then System.Windows.Forms.Application.DoEvents()

            System.Windows.Forms.Cursor.Current = Cursors.Default
            ' The status bar is cleared unless lRefresh is True and the handler replaced the
            ' loading text. Example: kTE sets lRefresh True; if its handler wrote its own text,
            ' both operands are False and that text stays, but if the loading message is still
            ' there it is cleared. For kBR, lRefresh is False, so the text is cleared whatever the
            ' handler wrote.
            If Not lRefresh Or DefInstance.sbFrmMain.Items(0).Text = " Loading please wait..." Then
                DefInstance.sbFrmMain.Items(0).Text = ""
            End If

            ' Checked after every dispatch, so any handler that sets the flag gets this notice.
            ' The message uses the company custom label from gs_Company_CusLabels(0) in both
            ' places.
            If gb_AskForRestart Then
                sMsg = "The Home Currency of current " & gs_Company_CusLabels(0) & " is different from previously opened " & gs_Company_CusLabels(0) & "," & vbCrLf & "the change will take effect only after restarting VelroVio."

                MessageBox.Show(sMsg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Assigned before Close so the flag is already in place while the main form
                ' closes.
                gs_SkipExitWarn = "1"
                DefInstance.Close()
            End If

        Catch ex As Exception
            ' On an exception the cursor is restored, but the status bar keeps whatever text it
            ' had and the restart check is skipped for this click.
            Cursor.Current = Cursors.Default
            gp_ExceptionHandler(ex, False, False)
        End Try

    End Sub

#End Region

End Class
