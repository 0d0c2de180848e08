' Routes each click on the main window's explorer bar to one action: loading a navigator panel
' through fp_LoadNavigator, showing a child form taken from its DefInstance, building a timer
' form, or launching a setup wizard. Every branch reads application-wide globals instead of
' passing data around: the connection string, data provider, user ID, paid-user count, security
' flag and the per-area permission arrays. Child forms get their parent from fp_AssignParent
' before Show. Wizard objects receive all their settings before LaunchMe or StartWizard is called.
' Failures end up in gp_ExceptionHandler, either from a case's own Catch or from the outer one.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports Microsoft.Win32

Imports System.Diagnostics
Imports System
Imports System.Windows.Forms

Imports CrystalDecisions.Shared

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Single handler for every explorer-bar item. The item's Tag picks the case, and a Tag that
    ''' matches no Case does nothing. The wizard cases catch their own exceptions so they can show a
    ''' message. Anything else thrown here ends the click and is passed to gp_ExceptionHandler by the
    ''' outer Catch.
    ''' </summary>
    Private Sub MainExpBar_ItemClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles MainExpBar.ItemClick

        ' Each of these locals is used in only one Case. Each holds what that form's DefInstance
        ' returns, except ldTimer, which holds a newly constructed frmTimer.
        Dim ldProject As frmProject
        Dim ldClient As frmClient
        Dim lT As Infragistics.Win.UltraWinToolbars.ToolBase
        Dim ldEmp As frmEmp
        Dim ldVendor As frmVendor
        Dim ldTimeCard As frmTimeCard
        Dim ldExpLog As frmExpLog
        Dim ldCalView As frmCalView
        Dim ldTimer As frmTimer
        Dim ldBillRev As frmBillRev
        Dim ldInvRev As frmInvRev
        Dim ldManInv As frmManInv
        Dim ldPayment As frmPayment

        Try
            ' While fb_IgnoreToolClick is True, every click is dropped before anything else runs,
            ' including the repaint. This handler only reads the flag and never changes it.
            If fb_IgnoreToolClick = True Then
                Exit Sub
            End If
            ' Forces an immediate repaint of the main form and its child controls before the
            ' chosen action starts.
            Refresh()
            ' Tag is an Object and Option Strict is Off, so each Case compares the tag with a
            ' string late-bound. Several tags can share a case; for example, both "TimeExpense"
            ' and "HomeTimeExpense" load the same navigator.
            Select Case e.Item.Tag
                Case "Home"

                    ' The first argument names the navigator form to load. Every navigator case
                    ' passes an empty second argument.
                    fp_LoadNavigator("frmNavCompany", "")

                Case "Management"

                    fp_LoadNavigator("frmNavBM", "")

                Case "TimeExpense", "HomeTimeExpense"

                    fp_LoadNavigator("frmNavTE", "")

                Case "Billing", "HomeBilling"

                    fp_LoadNavigator("frmNavBilling", "")

                Case "Accounting"

                    ' A paid-user count of 0 or 1 gets the LiteMessage notice and ends the click.
                    ' Only 2 or more reaches the accounting navigator.
                    If gvi_NumOfPaidUsers < 2 Then
                        MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                        Exit Sub
                    End If

                    fp_LoadNavigator("frmNavAccounting", "")

                Case "Project"

                    ' The item is disabled while its form is fetched and shown, then enabled
                    ' again. A second click on it cannot start this case again in between. The
                    ' lookup key must match the item's key in group 0.
                    MainExpBar.Groups(0).Items.Item("Project").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldProject = frmProject.DefInstance
                    ' If DefInstance yields Nothing, no form is shown and the item is simply
                    ' enabled again.
                    If ldProject Is Nothing = False Then
                        ' The parent is assigned before Show, so the form is placed by
                        ' fp_AssignParent before it first appears.
                        fp_AssignParent(ldProject)
                        ldProject.Show()
                        ldProject.BringToFront()
                    End If
                    MainExpBar.Groups(0).Items.Item("Project").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Client"

                    MainExpBar.Groups(0).Items.Item("Client").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldClient = frmClient.DefInstance
                    If ldClient Is Nothing = False Then
                        fp_AssignParent(ldClient)
                        ldClient.Show()
                        ldClient.BringToFront()
                    End If
                    MainExpBar.Groups(0).Items.Item("Client").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Dashboard"
                    ' Builds a ToolClickEventArgs for the menu's mnuViewDashboard tool and passes
                    ' it to the mnuView handler, so this item and that menu tool open the
                    ' dashboard through the same code.
                    lT = MainMenu.Tools("mnuViewDashboard")
                    Call mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(lT, Nothing))

                Case "Employee"

                    ' Unlike its neighbours, this case does not disable its item while the form
                    ' opens.
                    ldEmp = frmEmp.DefInstance
                    If ldEmp Is Nothing = False Then
                        fp_AssignParent(ldEmp)
                        ldEmp.Show()
                        ldEmp.BringToFront()
                    End If

                Case "Vendor"

                    ldVendor = frmVendor.DefInstance
                    If ldVendor Is Nothing = False Then
                        fp_AssignParent(ldVendor)
                        ' NoAccess is read after the parent has been assigned. When it is True,
                        ' the instance is disposed without ever being shown.
                        If ldVendor.NoAccess Then
                            ldVendor.Dispose()
                        Else
                            ldVendor.Show()
                            ldVendor.BringToFront()
                        End If

                    End If

                Case "Time Entry"

                    ' Same disable, show, re-enable pattern as Project, but these items are looked
                    ' up in group 1.
                    MainExpBar.Groups(1).Items.Item("Time Entry").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldTimeCard = frmTimeCard.DefInstance
                    If ldTimeCard Is Nothing = False Then
                        fp_AssignParent(ldTimeCard)
                        ldTimeCard.Show()
                        ldTimeCard.BringToFront()
                    End If
                    MainExpBar.Groups(1).Items.Item("Time Entry").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Expense Log"

                    MainExpBar.Groups(1).Items.Item("Expense Log").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldExpLog = frmExpLog.DefInstance
                    If ldExpLog Is Nothing = False Then
                        fp_AssignParent(ldExpLog)
                        ldExpLog.Show()
                        ldExpLog.BringToFront()
                    End If
                    MainExpBar.Groups(1).Items.Item("Expense Log").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Calendar View"

                    MainExpBar.Groups(1).Items.Item("Calendar View").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldCalView = frmCalView.DefInstance
                    If ldCalView Is Nothing = False Then
                        fp_AssignParent(ldCalView)
                        ldCalView.Show()
                        ldCalView.BringToFront()
                    End If
                    MainExpBar.Groups(1).Items.Item("Calendar View").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Timer"

                    ' Only a paid-user count of exactly 1 is refused here. A count of 0 passes,
                    ' whereas the Accounting case refuses both 0 and 1.
                    If gvi_NumOfPaidUsers = 1 Then
                        MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                        Exit Sub
                    End If

                    Try
                        ' A new frmTimer is built on every click. NoRecords and InstanceIsOn are
                        ' read through the type name, not this instance, and only after the
                        ' constructor has run.
                        ldTimer = New frmTimer(False, Nothing)
                        ' The decision runs as follows. If NoRecords is True, the form is
                        ' disposed. If gi_TimerSec(2) is 1, the form is shown even when another
                        ' timer is on. If gi_TimerSec(2) is 0, it is shown only when InstanceIsOn
                        ' is False. Any other value disposes it. Example: with gi_TimerSec(2) = 0
                        ' and a timer already on, the new form is disposed unseen.
                        If frmTimer.NoRecords = False Then
                            If gi_TimerSec(2) = 1 Then
                                ' If gb_NonMdi is True, or gb_TabMdi is True, the timer stands
                                ' alone with its own taskbar button. Only when both are False does
                                ' it become an MDI child of this form.
                                If gb_NonMdi = False Then
                                    If gb_TabMdi = True Then
                                        ldTimer.ShowInTaskbar = True
                                    Else
                                        ldTimer.MdiParent = Me
                                    End If
                                Else
                                    ldTimer.ShowInTaskbar = True
                                End If
                                ldTimer.Show()
                                ldTimer.BringToFront()
                            ElseIf frmTimer.InstanceIsOn = False And gi_TimerSec(2) = 0 Then
                                If gb_NonMdi = False Then
                                    If gb_TabMdi = True Then
                                        ldTimer.ShowInTaskbar = True
                                    Else
                                        ldTimer.MdiParent = Me
                                    End If
                                Else
                                    ldTimer.ShowInTaskbar = True
                                End If
                                ldTimer.Show()
                                ldTimer.BringToFront()
                            Else
                                ' Forms that fail the show conditions are disposed at once, so the
                                ' instance built above never outlives this click.
                                ldTimer.Dispose()
                            End If
                        Else
                            ldTimer.Dispose()
                        End If
                        ' The cursor is reset here and also in the inner Catch.
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                    Catch ex As Exception
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        ' Timer errors are reported here with the cursor already restored, so they
                        ' never reach the outer Catch.
                        Call gp_ExceptionHandler(ex, False, False)
                    End Try

                Case "Billing Review"

                    MainExpBar.Groups(2).Items.Item("Billing Review").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldBillRev = frmBillRev.DefInstance
                    If ldBillRev Is Nothing = False Then
                        fp_AssignParent(ldBillRev)
                        ldBillRev.Show()
                        ldBillRev.BringToFront()
                    End If
                    MainExpBar.Groups(2).Items.Item("Billing Review").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Invoice Review"

                    MainExpBar.Groups(2).Items.Item("Invoice Review").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldInvRev = frmInvRev.DefInstance
                    If ldInvRev Is Nothing = False Then
                        fp_AssignParent(ldInvRev)
                        ldInvRev.Show()
                        ldInvRev.BringToFront()
                    End If
                    MainExpBar.Groups(2).Items.Item("Invoice Review").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Manual Invoice"

                    MainExpBar.Groups(2).Items.Item("Manual Invoice").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldManInv = frmManInv.DefInstance
                    If ldManInv Is Nothing = False Then
                        fp_AssignParent(ldManInv)
                        ldManInv.Show()
                        ldManInv.BringToFront()
                    End If
                    MainExpBar.Groups(2).Items.Item("Manual Invoice").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                Case "Payments"

                    MainExpBar.Groups(2).Items.Item("Payments").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
                    ldPayment = frmPayment.DefInstance
                    If ldPayment Is Nothing = False Then
                        fp_AssignParent(ldPayment)
                        ldPayment.Show()
                        ldPayment.BringToFront()
                    End If
                    MainExpBar.Groups(2).Items.Item("Payments").Settings.Enabled = Infragistics.Win.DefaultableBoolean.True

                ' This Case value is built at run time from the ApplicationName resource. The
                ' item's Tag must therefore equal that resource text followed by " Interview", or
                ' this branch never runs.
                Case "" & My.Resources.ApplicationName & " Interview"

                    ' Every wizard case, including this one, tests lf_IsBQLite first. When it
                    ' returns True, the click ends with no permission check and no wizard.
                    If lf_IsBQLite() Then Exit Sub


                    ' Clears the text of the first status-bar panel before the permission check.
                    sbFrmMain.Items(0).Text = ""
                    ' Unlike the other wizard checks, this one ignores gb_SecurityOn. A zero in
                    ' gi_CompanySec(0) blocks the wizard even when security is off.
                    If gi_CompanySec(0) = 0 Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try
                            ' clsCompanyWiz is configured through its type name rather than a new
                            ' object. StartWizard comes last so that it sees the user, connection,
                            ' provider, modal flag, parent and colour set here.
                            BQCompanyWiz2013.clsCompanyWiz.CurrentUser = gs_UserID
                            BQCompanyWiz2013.clsCompanyWiz.ConnectionString = gs_ConnectString
                            BQCompanyWiz2013.clsCompanyWiz.Provider = gs_DataProvider
                            BQCompanyWiz2013.clsCompanyWiz.ShowAsModal = True
                            BQCompanyWiz2013.clsCompanyWiz.ParentMDIForm = Me
                            BQCompanyWiz2013.clsCompanyWiz.FormBackColor = gc_FormColor
                            ' All wizard launches pass the same two literal strings together with
                            ' gsHelpFilePath.
                            BQCompanyWiz2013.clsCompanyWiz.StartWizard("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                        Catch ex As Exception
                            Call gp_ExceptionHandler(ex, False, False)
                        End Try
                    End If

                Case "ProjectW"
                    '===============================================================================
                    'Added the following process to avoid opening Project Wizard to 
                    'users without permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' With gb_SecurityOn False, the wizard always opens. With it True, a zero in
                    ' gi_MainSec(16), gi_ProjectSec(0) or gi_ProjectSec(3) blocks it. Example:
                    ' security on and gi_ProjectSec(3) = 0 gives the permissions message and no
                    ' wizard.
                    If gb_SecurityOn And (gi_MainSec(16) = 0 Or gi_ProjectSec(0) = 0 Or gi_ProjectSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try
                            ' A new wizard object is created per click and fully configured before
                            ' LaunchMe. Setting the local to Nothing afterwards only drops this
                            ' reference.
                            Dim LocalStart As New BQProjectWiz2013.ProjectWiz
                            LocalStart.ConnectString = gs_ConnectString
                            LocalStart.ParentMDIForm = Me
                            LocalStart.ShowAsModal = True
                            LocalStart.FormBackColor = gc_FormColor
                            LocalStart.LaunchMe("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            LocalStart = Nothing
                        Catch ex As Exception
                            ' This prefix matches the message WinForms gives when a form that is
                            ' already visible is shown modally. Because the test is on message
                            ' text, only that exact English wording gets the already-open notice.
                            ' Any other exception goes to gp_ExceptionHandler.
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "ClientW"

                    '===============================================================================
                    'Added the following process to avoid opening Client Wizard to 
                    'users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule as the Project wizard, but the checks are gi_MainSec(6),
                    ' gi_ClientSec(0) and gi_ClientSec(3). Any zero among them blocks the wizard
                    ' while security is on.
                    If gb_SecurityOn And (gi_MainSec(6) = 0 Or gi_ClientSec(0) = 0 Or gi_ClientSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try
                            Dim LocalStart As New BQClientWiz2013.ClientWiz
                            LocalStart.ConnectString = gs_ConnectString
                            LocalStart.ParentMDIForm = Me
                            LocalStart.ShowAsModal = True
                            LocalStart.FormBackColor = gc_FormColor
                            LocalStart.LaunchMe("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            LocalStart = Nothing
                        Catch ex As Exception
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "EmployeeW"

                    '===============================================================================
                    'Added the following process to avoid opening Employee Wizard to 
                    'users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule again, using gi_MainSec(9), gi_EmployeeSec(0) and
                    ' gi_EmployeeSec(3).
                    If gb_SecurityOn And (gi_MainSec(9) = 0 Or gi_EmployeeSec(0) = 0 Or gi_EmployeeSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try
                            Dim LocalStart As New BQEmployeeWiz2013.EmployeeWiz
                            LocalStart.ConnectString = gs_ConnectString
                            LocalStart.ParentMDIForm = Me
                            LocalStart.ShowAsModal = True
                            LocalStart.FormBackColor = gc_FormColor
                            LocalStart.LaunchMe("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            LocalStart = Nothing
                        Catch ex As Exception
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "Activity"

                    '===============================================================================
                    'Added the following process to avoid opening Activity Wizard to 
                    ' users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule, using gi_MainSec(1), gi_ActivitySec(0) and gi_ActivitySec(3).
                    If gb_SecurityOn And (gi_MainSec(1) = 0 Or gi_ActivitySec(0) = 0 Or gi_ActivitySec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try

                            Dim LocalStart As New BQActivityWiz2013.ActivityWiz

                            LocalStart.ConnectString = gs_ConnectString
                            LocalStart.ParentMDIForm = Me
                            LocalStart.ShowAsModal = True
                            ' The Activity and Expense wizards also receive the data provider,
                            ' logged-in user, security flag and paid-user count. The Project,
                            ' Client and Employee wizards receive none of these.
                            LocalStart.DataProvider = gs_DataProvider
                            LocalStart.LoggedUser = gs_UserID
                            LocalStart.SecurityON = gb_SecurityOn
                            LocalStart.NumberOfPaidUsers = gvi_NumOfPaidUsers
                            LocalStart.FormBackColor = gc_FormColor
                            LocalStart.LaunchMe("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            LocalStart = Nothing

                        Catch ex As Exception
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "Expense"

                    '===============================================================================
                    'Added the following process to avoid opening Expense Wizard to 
                    ' users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule, using gi_MainSec(21), gi_ExpenseCodeSec(0) and
                    ' gi_ExpenseCodeSec(3).
                    If gb_SecurityOn And (gi_MainSec(21) = 0 Or gi_ExpenseCodeSec(0) = 0 Or gi_ExpenseCodeSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        Try

                            Dim LocalStart As New BQExpenseWiz2013.ExpenseWiz

                            LocalStart.ConnectString = gs_ConnectString
                            LocalStart.ParentMDIForm = Me
                            LocalStart.ShowAsModal = True
                            LocalStart.DataProvider = gs_DataProvider
                            LocalStart.LoggedUser = gs_UserID
                            LocalStart.SecurityON = gb_SecurityOn
                            LocalStart.NumberOfPaidUsers = gvi_NumOfPaidUsers
                            LocalStart.FormBackColor = gc_FormColor
                            LocalStart.LaunchMe("BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            LocalStart = Nothing

                        Catch ex As Exception
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "Service Fee Schedule"

                    '===============================================================================
                    'Added the following process to avoid opening Service Fee Schedule Wizard to 
                    ' users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule, using gi_MainSec(11), gi_FeeScheduleSec(0) and
                    ' gi_FeeScheduleSec(3). Here a refusal uses Exit Sub instead of an Else
                    ' branch. Nothing follows the Select, so the effect is the same.
                    If gb_SecurityOn And (gi_MainSec(11) = 0 Or gi_FeeScheduleSec(0) = 0 Or gi_FeeScheduleSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    Try

                        Dim LocalStart As New BQSFSWiz2013.FrmSFSWiz

                        ' Or and OrElse share one precedence level and group left to right. The
                        ' value is therefore True when the user ID is "SUPERVISOR", or when
                        ' security is off, or when gi_TimeEntrySec(15) is nonzero and
                        ' gi_TimeEntrySec(26) is not 1. Example: security on, another user,
                        ' entries 1 and 0 gives True; entries 1 and 1 gives False.
                        LocalStart.gb_AccessEmployeeRate = gs_UserID = "SUPERVISOR" Or gb_SecurityOn = False OrElse Not (gi_TimeEntrySec(15) = 0 Or gi_TimeEntrySec(26) = 1)
                        LocalStart.ConnectString = gs_ConnectString
                        LocalStart.FormBackColor = gc_FormColor
                        ' No ParentMDIForm or ShowAsModal is set on this wizard. The security flag
                        ' and user ID travel as LaunchMe arguments instead.
                        LocalStart.LaunchMe(True, gb_SecurityOn, gs_UserID, "BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                        LocalStart = Nothing

                    Catch ex As Exception
                        If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                            System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                        Else
                            Call gp_ExceptionHandler(ex, False, False)
                        End If
                    End Try

                Case "Expense Fee Schedule"

                    '===============================================================================
                    'Added the following process to avoid opening Expense Fee Schedule Wizard to 
                    ' users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' Same rule, using gi_MainSec(12), gi_FeeScheduleExpSec(0) and
                    ' gi_FeeScheduleExpSec(3). Unlike the service schedule, no employee-rate flag
                    ' is passed.
                    If gb_SecurityOn And (gi_MainSec(12) = 0 Or gi_FeeScheduleExpSec(0) = 0 Or gi_FeeScheduleExpSec(3) = 0) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    Try

                        Dim LocalStart As New BQEFSWiz2013.FrmEFSWiz

                        LocalStart.ConnectString = gs_ConnectString
                        LocalStart.FormBackColor = gc_FormColor
                        LocalStart.LaunchMe(True, gb_SecurityOn, gs_UserID, "BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                        LocalStart = Nothing

                    Catch ex As Exception
                        If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                            System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                        Else
                            Call gp_ExceptionHandler(ex, False, False)
                        End If
                    End Try

                Case "Phased Invoice"

                    '===============================================================================
                    'Added the following process to avoid opening Phased Invoice Wizard to 
                    ' users with no permissions

                    If lf_IsBQLite() Then Exit Sub


                    ' This check does not depend on gb_SecurityOn. Both gi_BillReviewSec(0) and
                    ' gi_BillReviewSec(8) must be nonzero, or the permissions message is shown.
                    If gi_BillReviewSec(0) = 0 Or gi_BillReviewSec(8) = 0 Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else

                        ' Runs once the permission check passes, before the journal and wizard are
                        ' built. It still runs if either of them later throws.
                        Call gp_CheckForMessages(gs_UserID, MessageActionType.DOES_BILLING, "")

                        Try

                            ' The journal form is never shown here. It is handed to the
                            ' FrmPhasedInv constructor, so its fields are all set first: insert
                            ' mode, centred, no maximize or minimize box, empty project and link
                            ' IDs, the current user as employee, and journal type 6.
                            Dim mfrmPrjJrnl As New frmProjectJournal(False)

                            mfrmPrjJrnl.bInsertMode = True
                            mfrmPrjJrnl.MaximizeBox = False
                            mfrmPrjJrnl.MinimizeBox = False
                            mfrmPrjJrnl.StartPosition = FormStartPosition.CenterScreen
                            mfrmPrjJrnl.ls_ProjectID = ""
                            mfrmPrjJrnl.ln_JournalType = 6
                            mfrmPrjJrnl.ls_EmployeeID = gs_UserID
                            mfrmPrjJrnl.ls_LinkID = ""
                            Dim frmPhasedInv As New BQPhasedInv2013.FrmPhasedInv(mfrmPrjJrnl)
                            frmPhasedInv.ConnectString = gs_ConnectString
                            frmPhasedInv.FormBackColor = gc_FormColor
                            frmPhasedInv.LaunchMe(True, gb_SecurityOn, gs_UserID, "BQ2013", "SOFTWARE\BQE\BQ2013\", gsHelpFilePath)
                            ' Both forms are disposed after LaunchMe returns: the phased-invoice
                            ' form first, then the journal it was given.
                            frmPhasedInv.Dispose()
                            mfrmPrjJrnl.Dispose()
                            frmPhasedInv = Nothing

                        Catch ex As Exception
                            If ex.Message.StartsWith("Form that is already visible cannot be displayed as a modal") Then
                                System.Windows.Forms.MessageBox.Show(My.Resources.ThisWizardAlreadyOpen, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                            Else
                                Call gp_ExceptionHandler(ex, False, False)
                            End If
                        End Try
                    End If

                Case "Timeslips Conversion"

                    If lf_IsBQLite() Then Exit Sub

                    ' No permission check is made in this case beyond the lf_IsBQLite test.
                    ' Everything else is left to gp_BQTSWizLaunch.
                    gp_BQTSWizLaunch()
                Case "Invoice"

                    If lf_IsBQLite() Then Exit Sub

                    ' As with the conversion case, only lf_IsBQLite is tested here before the
                    ' call.
                    Call lp_CallInvoiceWizard()
            End Select

        Catch ex As Exception
            ' Errors reach this Catch from the navigator, form-opening and Dashboard cases, and
            ' from any wizard code that runs outside its own inner Try.
            Call gp_ExceptionHandler(ex, False, False)
        End Try

    End Sub
End Class
