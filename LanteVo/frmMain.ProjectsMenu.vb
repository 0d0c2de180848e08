' Routes each click on the Projects toolbar menu to the form it opens. Before opening anything,
' each case checks a licence gate: either the paid-user count (gvi_NumOfPaidUsers) or the product
' flavour. Most cases also check a permission gate, and that check only counts when gb_SecurityOn
' is True. Most cases then follow the same sequence: disable the tool, get a form instance, parent
' it with fp_AssignParent, show it, restore it from minimized, bring it to front, and re-enable
' the tool. Form instances come from a shared DefInstance, a My.Forms default instance, the
' fDocMang field, or a new object. Four keys open the same frmAssign default instance and differ
' only in which cmbViewBy row they select.
#Region " Imports "

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Resources

#End Region

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region " Project menu handlers "

	''' <summary>
	''' Handles ToolClick for the Projects tools and branches on e.Tool.Key. A key that matches no
	''' Case does nothing, and no tool is disabled for it.
	''' </summary>
	Public Sub mnuProjects(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

		' While fb_IgnoreToolClick is True, every click is dropped here, before any licence check,
		' message or form load.
		If fb_IgnoreToolClick Then Exit Sub


		Select Case e.Tool.Key

			Case "kNavBM" 'Opens the Project Budget Navigator

				' The navigator is opened by form name with an empty second argument. Unlike the
				' other keys, it has no paid-user or security check here.
				fp_LoadNavigator("frmNavBM", "")

			Case "mnuDocManagement"
                   ' Paid-user tiers: exactly 1 shows the Lite message, anything below 5 shows the
                   ' Basic message, and only 5 or more continues. Example: 3 users fails "= 1",
                   ' passes "< 5", and gets the Basic message. A count of 0 would also get the
                   ' Basic message.
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       ' The tool stays disabled while the form loads, so a second click cannot
                       ' start a second load. The Finally block re-enables it whether loading
                       ' succeeds or throws.
                       MainMenu.Tools("KDocMng").SharedProps.Enabled = False

                       Try

                           ' fDocMang holds the one Document Management form across clicks. When
                           ' it is Nothing, a new form is built, shown and checked for read
                           ' rights.
                           If fDocMang Is Nothing Then
                               fDocMang = New frmDocManagement

                               fp_AssignParent(fDocMang)

                               fDocMang.Show()
                               ' Show does not un-minimize a form, so the window state is reset
                               ' explicitly before BringToFront.
                               If fDocMang.WindowState = FormWindowState.Minimized Then
                                   fDocMang.WindowState = FormWindowState.Normal
                               End If
                               fDocMang.BringToFront()

                               'Checks the VIEW RIGHTS 
                               If fDocMang.fbAllowRead = False Then
                                   ' The form is already shown when fbAllowRead is read, so a user
                                   ' without view rights sees it briefly before Dispose closes it.
                                   ' fDocMang is not set to Nothing here.
                                   fDocMang.Dispose()
                               End If

                           Else

                               ' An existing visible instance is only brought forward; it is not
                               ' reloaded.
                               If fDocMang.Visible Then

                                   fDocMang.BringToFront()

                               Else

                                   ' An instance that exists but is not visible is thrown away and
                                   ' rebuilt. Its construction and the fbAllowRead check then run
                                   ' again on the fresh object.
                                   fDocMang.Dispose()

                                   fDocMang = Nothing

                                   fDocMang = New frmDocManagement

                                   fp_AssignParent(fDocMang)

                                   fDocMang.Show()
                                   If fDocMang.WindowState = FormWindowState.Minimized Then
                                       fDocMang.WindowState = FormWindowState.Normal
                                   End If
                                   fDocMang.BringToFront()

                                   'Checks the VIEW RIGHTS 
                                   If fDocMang.fbAllowRead = False Then
                                       fDocMang.Dispose()
                                   End If
                               End If

                           End If

                       Catch oExcept As Exception

                           ' Any exception from building, showing or disposing the form ends up
                           ' here. Only a generic message is shown; the exception details are not
                           ' displayed.
                           MsgBox("Problem Loading Document Management. Please Contact technical Support", MsgBoxStyle.Information, My.Resources.ApplicationName)

                       Finally

                           MainMenu.Tools("KDocMng").SharedProps.Enabled = True

                       End Try
                   End If
			Case "mnuProjectsReview" 'Opens the big project form

				' The tool is looked up by its own key "kProj", which differs from the clicked key
				' "mnuProjectsReview". This case has no licence or security check.
				MainMenu.Tools("kProj").SharedProps.Enabled = False

				' DefInstance supplies the shared project form. If it returns Nothing, nothing is
				' shown and the tool is simply re-enabled.
				Dim ofrmProject As frmProject = frmProject.DefInstance

				If ofrmProject IsNot Nothing Then

					fp_AssignParent(ofrmProject)

					ofrmProject.Show()

                       If ofrmProject.WindowState = FormWindowState.Minimized Then
                           ofrmProject.WindowState = FormWindowState.Normal
                       End If
                       ofrmProject.BringToFront()

                   End If

				MainMenu.Tools("kProj").SharedProps.Enabled = True

			Case "mnuProjectsCenter" 'Opens the project center form
                   ' Flavour gate: "ENT" or evaluation mode falls through to open the form (the
                   ' first branch is empty). "PRO" and "BAS" get their own messages, and any other
                   ' value gets the Lite message. Example: "PRO" outside evaluation mode shows
                   ' ProMessage. Each refusal exits before the tool is disabled.
                   If TimeLockRegLic.gs_ProdFlavor = "ENT" Or gb_InEvalMode Then
                   ElseIf TimeLockRegLic.gs_ProdFlavor = "PRO" Then
                       MsgBox(My.Resources.ProMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                       Exit Sub
                   ElseIf TimeLockRegLic.gs_ProdFlavor = "BAS" Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                       Exit Sub
                   Else
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                       Exit Sub
                   End If

				MainMenu.Tools("mnuProjectsCenter").SharedProps.Enabled = False

				Dim ofrmProjCenter As frmProjectCenter

				' A fresh frmProjectCenter is created with an empty argument. If
				' Application.OpenForms already holds a form named "frmProjectCenter", that open
				' form replaces the fresh one, so a second click brings the existing window
				' forward.
				ofrmProjCenter = New frmProjectCenter("")

				If System.Windows.Forms.Application.OpenForms.Item("frmProjectCenter") IsNot Nothing Then

					ofrmProjCenter = System.Windows.Forms.Application.OpenForms.Item("frmProjectCenter")

				End If

				If ofrmProjCenter IsNot Nothing Then

					' The IsDisposed check means an instance that is already disposed is never
					' shown.
					If Not ofrmProjCenter.IsDisposed Then

						fp_AssignParent(ofrmProjCenter)

						ofrmProjCenter.Show()

                           If ofrmProjCenter.WindowState = FormWindowState.Minimized Then
                               ofrmProjCenter.WindowState = FormWindowState.Normal
                           End If
                           ofrmProjCenter.BringToFront()

					End If

				End If

				MainMenu.Tools("mnuProjectsCenter").SharedProps.Enabled = True

			Case "mnuProjectsEstimate" 'Opens the estimate form
				' Same tiers as Document Management: 1 user gives Lite, 2 to 4 give Basic, and 5
				' or more go on to the permission check.
				If gvi_NumOfPaidUsers = 1 Then
                       MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                   Else

				' With security on, both gi_EstimateSec(0) and gi_MainSec(33) must be non-zero.
				' Either being 0 refuses access. Example: EstimateSec(0)=1 and MainSec(33)=0 shows
				' the permissions message. With security off, the array values do not affect the
				' result.
				If gb_SecurityOn = True And _
				   (gi_EstimateSec(0) = 0 Or gi_MainSec(33) = 0) Then

                       MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

				Else

					MainMenu.Tools("KEstimate").SharedProps.Enabled = False

					' Repaints the main form so the disabled tool is drawn before the estimate
					' form starts loading.
					Me.Refresh()

					Dim ofrmEstimate As frmEstimate = frmEstimate.DefInstance

					If ofrmEstimate IsNot Nothing Then

						fp_AssignParent(ofrmEstimate)

						ofrmEstimate.Show()

                           If ofrmEstimate.WindowState = FormWindowState.Minimized Then
                               ofrmEstimate.WindowState = FormWindowState.Normal
                           End If
                           ofrmEstimate.BringToFront()

                       End If

					MainMenu.Tools("KEstimate").SharedProps.Enabled = True

				End If
                   End If
			Case "mnuProjectsBudget" 'Opens the budget form
                   ' Budget blocks only the single-user tier; 2 to 4 paid users are allowed,
                   ' unlike Estimate. Both refusal paths clear gb_formLoaded, while the success
                   ' path leaves that flag unchanged.
                   If gvi_NumOfPaidUsers = 1 Then
                       MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       gb_formLoaded = False
                   Else
                       ' Permission needs both gi_MainSec(5) and gi_BudgetSec(0) to be non-zero
                       ' while security is on.
                       If gb_SecurityOn = True And _
                          (gi_MainSec(5) = 0 Or gi_BudgetSec(0) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                           gb_formLoaded = False
                       Else

                           MainMenu.Tools("kBudget").SharedProps.Enabled = False

                           Me.Refresh()

                           Dim ofrmBudg As frmBudg = frmBudg.DefInstance

                           If ofrmBudg IsNot Nothing Then

                               fp_AssignParent(ofrmBudg)

                               ofrmBudg.Show()

                               If ofrmBudg.WindowState = FormWindowState.Minimized Then
                                   ofrmBudg.WindowState = FormWindowState.Normal
                               End If
                               ofrmBudg.BringToFront()

                           End If

                           MainMenu.Tools("kBudget").SharedProps.Enabled = True

                       End If
                   End If
               Case "mnuProjectControl"
                   'open the new project control form
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else

                       MainMenu.Tools("kProjCtrl").SharedProps.Enabled = False

                       Me.Refresh()

                       Dim oForm As frmprojectCtrl = frmprojectCtrl.DefInstance(False)

                       If oForm IsNot Nothing Then

                           fp_AssignParent(oForm)

                           ' When there are no projects, the message is built from the custom
                           ' label plus "s", and the form is disposed unshown. Example: label
                           ' "Job" gives "There are no Jobs in the database".
                           If oForm.NoProjects Then
                               MsgBox("There are no " & gs_Project_CusLabels(0) & "s in the database", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, My.Resources.ApplicationName)
                               oForm.Dispose()
                           Else
                               'this form is shared between employee and project
                               oForm.RoleisEmpControl = False
                               'set and view for filtering of projectctrlid
                               oForm.cmbViewBy.SelectedRow = oForm.cmbViewBy.Rows(0)
                               ' The window title uses the same custom label. Example: "Job" gives
                               ' "Job Control".
                               oForm.Text = gs_Project_CusLabels(0) & " Control"
                               oForm.Show()
                               ' The view selector is hidden after Show, which leaves the first
                               ' row, selected above, as the only view.
                               oForm.cmbViewBy.Visible = False
                               If oForm.WindowState = FormWindowState.Minimized Then
                                   oForm.WindowState = FormWindowState.Normal
                               End If
                               oForm.BringToFront()

                           End If

                       End If

                       MainMenu.Tools("kProjCtrl").SharedProps.Enabled = True

                   End If
               ' Journal uses the tier gate, then needs gi_ProjectJournalSec(0) and gi_MainSec(42)
               ' to be non-zero when security is on.
               Case "mnuProjectJournal" 'Opens the project journal form
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       If gb_SecurityOn = True And (gi_ProjectJournalSec(0) = 0 Or gi_MainSec(42) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                       Else
                           ' My.Forms returns the default instance and creates a new one when none
                           ' exists or the old one was disposed. This path does not restore a
                           ' minimized window.
                           fp_AssignParent(My.Forms.frmViewProjectJournal)
                           My.Forms.frmViewProjectJournal.Show()
                           My.Forms.frmViewProjectJournal.BringToFront()
                       End If
                   End If
               Case "kJrnlCategory" 'Opens the project journal Catergory form
                   If gvi_NumOfPaidUsers = 1 Then
                       MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                   Else
                       ' Category access needs gi_PJCategorySec(0) and gi_MainSec(48) to be
                       ' non-zero when security is on.
                       If gb_SecurityOn = True And (gi_PJCategorySec(0) = 0 Or gi_MainSec(48) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           ' A new category form is created on every click, so repeated clicks
                           ' open separate windows instead of reusing one.
                           Dim frmProjCat As New frmProjectJournalCategory

                           fp_AssignParent(frmProjCat)

                           frmProjCat.Show()
                           If frmProjCat.WindowState = FormWindowState.Minimized Then
                               frmProjCat.WindowState = FormWindowState.Normal
                           End If
                           frmProjCat.BringToFront()
                       End If
                   End If
               Case "kAssign" 'Opens the assignment form
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       ' Assignment access needs gi_AssignSec(0) and gi_MainSec(52) to be
                       ' non-zero. The next four keys repeat this exact check.
                       If gb_SecurityOn = True And (gi_AssignSec(0) = 0 Or gi_MainSec(52) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           fp_AssignParent(My.Forms.frmAssign)
                           ' The form is given the global connection cnGlobal before Show, so it
                           ' is in place when the form loads.
                           My.Forms.frmAssign.myConn = cnGlobal
                           My.Forms.frmAssign.Show()
                           ' A minimized window is restored; BringToFront runs only when the
                           ' window was not minimized and is visible.
                           If My.Forms.frmAssign.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAssign.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAssign.Visible Then
                               My.Forms.frmAssign.BringToFront()
                           End If
                           ' Repaints the main form after the assignment form is shown.
                           Refresh()
                       End If
                   End If
               ' Opens the same frmAssign instance as kAssign, but picks view row 0. The following
               ' keys pick rows 1, 2 and 3 in turn; kAssign leaves the current row unchanged.
               Case "kProjectSFS"
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       If gb_SecurityOn = True And (gi_AssignSec(0) = 0 Or gi_MainSec(52) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           fp_AssignParent(My.Forms.frmAssign)
                           My.Forms.frmAssign.myConn = cnGlobal
                           My.Forms.frmAssign.Show()
                           ' The row is selected after Show, so it overrides whatever view the
                           ' form set up while loading.
                           My.Forms.frmAssign.cmbViewBy.SelectedRow = My.Forms.frmAssign.cmbViewBy.Rows(0)
                           If My.Forms.frmAssign.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAssign.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAssign.Visible Then
                               My.Forms.frmAssign.BringToFront()
                           End If
                           Refresh()
                       End If
                   End If
               Case "KProjectEFS"
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       If gb_SecurityOn = True And (gi_AssignSec(0) = 0 Or gi_MainSec(52) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           fp_AssignParent(My.Forms.frmAssign)
                           My.Forms.frmAssign.myConn = cnGlobal
                           My.Forms.frmAssign.Show()
                           ' Row 1 is selected; otherwise this path is identical to the previous
                           ' key.
                           My.Forms.frmAssign.cmbViewBy.SelectedRow = My.Forms.frmAssign.cmbViewBy.Rows(1)
                           If My.Forms.frmAssign.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAssign.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAssign.Visible Then
                               My.Forms.frmAssign.BringToFront()
                           End If
                           Refresh()
                       End If
                   End If
               Case "kProjectBudget"
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       If gb_SecurityOn = True And (gi_AssignSec(0) = 0 Or gi_MainSec(52) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           fp_AssignParent(My.Forms.frmAssign)
                           My.Forms.frmAssign.myConn = cnGlobal
                           My.Forms.frmAssign.Show()
                           ' Row 2 is selected, after the same licence and permission checks as
                           ' kAssign.
                           My.Forms.frmAssign.cmbViewBy.SelectedRow = My.Forms.frmAssign.cmbViewBy.Rows(2)
                           If My.Forms.frmAssign.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAssign.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAssign.Visible Then
                               My.Forms.frmAssign.BringToFront()
                           End If
                           Refresh()
                       End If
                   End If
               Case "kProjectEstimate"
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf gvi_NumOfPaidUsers < 5 Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       If gb_SecurityOn = True And (gi_AssignSec(0) = 0 Or gi_MainSec(52) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           fp_AssignParent(My.Forms.frmAssign)
                           My.Forms.frmAssign.myConn = cnGlobal
                           My.Forms.frmAssign.Show()
                           ' Row 3 is selected, after the same licence and permission checks as
                           ' kAssign.
                           My.Forms.frmAssign.cmbViewBy.SelectedRow = My.Forms.frmAssign.cmbViewBy.Rows(3)
                           If My.Forms.frmAssign.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAssign.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAssign.Visible Then
                               My.Forms.frmAssign.BringToFront()
                           End If
                           Refresh()
                       End If
                   End If
               Case "kAllocateUnits"
                   ' This key mixes two gates: one paid user gets the Lite message, then the "BAS"
                   ' flavour gets the Basic message regardless of user count. Example: 3 users on
                   ' "PRO" passes both gates.
                   If gvi_NumOfPaidUsers = 1 Then
                       MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   ElseIf TimeLockRegLic.gs_ProdFlavor = "BAS" Then
                       MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
                   Else
                       ' Allocation needs gi_AllocateHoursUnits(0) and gi_MainSec(54) to be
                       ' non-zero when security is on.
                       If gb_SecurityOn = True And (gi_AllocateHoursUnits(0) = 0 Or gi_MainSec(54) = 0) Then
                           MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                       Else
                           ' Uses the My.Forms default instance of frmAllocate with the same
                           ' restore-or-bring-to-front handling as frmAssign, then repaints the
                           ' main form.
                           fp_AssignParent(My.Forms.frmAllocate)
                           My.Forms.frmAllocate.Show()
                           If My.Forms.frmAllocate.WindowState = FormWindowState.Minimized Then
                               My.Forms.frmAllocate.WindowState = FormWindowState.Normal
                           ElseIf My.Forms.frmAllocate.Visible Then
                               My.Forms.frmAllocate.BringToFront()
                           End If
                           Refresh()
                       End If
                   End If
		End Select

	End Sub

#End Region

End Class 'frmMain
