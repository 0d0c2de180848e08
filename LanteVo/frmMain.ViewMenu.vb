' Routes toolbar clicks from the main form's View, Setup and Help menus to child windows,
' information messages or a web page. The single handler mnuView switches on the clicked tool's
' key. Many branches share one pattern: check the security arrays and the paid-user count or
' product flavor, disable the matching toolbar tool, fetch the form's shared DefInstance, attach
' it to this form through fp_AssignParent, show and restore it, then re-enable the tool. Other
' branches query the database directly to count clients or list logged-in users, or build a query
' string and hand a web address to gp_RunProcess.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "Events Views"

	''' <summary>
	''' Keys not listed fall through the Select without effect. In the branches that disable a tool,
	''' the checks come first, so a denied click exits through Exit Sub and leaves the tool enabled.
	''' </summary>
	Sub mnuView(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
		' While fb_IgnoreToolClick is True every click is ignored, including keys whose branch has
		' no security check of its own.
		If fb_IgnoreToolClick Then Exit Sub

		Select Case e.Tool.Key

			'Setup Menu
			Case "mnuSettingsCompany"
				'settings
				MainMenu.Tools("kCompany").SharedProps.Enabled = False
				' The Company tool is disabled through SharedProps, which applies to every
				' instance of that tool key, so it cannot be clicked again while
				' fp_SettingsCompany runs.
				Call fp_SettingsCompany()
				MainMenu.Tools("kCompany").SharedProps.Enabled = True


				'View Menu
			Case "mnuViewEmployee"
				'View Employees
				If gb_SecurityOn And (gi_EmployeeSec(0) = 0 Or gi_MainSec(9) = 0) Then
					' VB's And does not short-circuit, so gi_EmployeeSec(0) and gi_MainSec(9) are
					' read even when security is off, and both arrays must be allocated to those
					' indices. Access is refused when either the form-level flag or the main-menu
					' flag is 0. The same rule holds for the checks below.
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				MainMenu.Tools("kEmp").SharedProps.Enabled = False
				' Refresh repaints the main form so the disabled tool is visible before the child
				' form's load work starts.
				Me.Refresh()

				' DefInstance returns the shared instance of the form. A Nothing result skips the
				' show steps, but the tool is still re-enabled below.
				Dim child_frmEmp As frmEmp = frmEmp.DefInstance

				If child_frmEmp IsNot Nothing Then
					fp_AssignParent(child_frmEmp)
					child_frmEmp.Show()
					' Show alone does not restore a minimized child, so the state is reset to
					' Normal before the form is brought forward.
					If child_frmEmp.WindowState = FormWindowState.Minimized Then child_frmEmp.WindowState = FormWindowState.Normal
					child_frmEmp.BringToFront()
				End If
				MainMenu.Tools("kEmp").SharedProps.Enabled = True


			Case "mnuViewActivity"
				'View Activities
				If gb_SecurityOn And (gi_ActivitySec(0) = 0 Or gi_MainSec(1) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				MainMenu.Tools("kAC").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmActivity As frmActivity = frmActivity.DefInstance

				If child_frmActivity IsNot Nothing Then
					fp_AssignParent(child_frmActivity)
					child_frmActivity.Show()
					If child_frmActivity.WindowState = FormWindowState.Minimized Then child_frmActivity.WindowState = FormWindowState.Normal
					child_frmActivity.BringToFront()
				End If

				MainMenu.Tools("kAC").SharedProps.Enabled = True

			Case "mnuViewExpense"
				'View Expense Codes
				If gb_SecurityOn And (gi_ExpenseCodeSec(0) = 0 Or gi_MainSec(21) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				MainMenu.Tools("kEC").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmExpense As frmExpense = frmExpense.DefInstance

				If Not child_frmExpense Is Nothing Then

					fp_AssignParent(child_frmExpense)

					child_frmExpense.Show()
					If child_frmExpense.WindowState = FormWindowState.Minimized Then child_frmExpense.WindowState = FormWindowState.Normal
					child_frmExpense.BringToFront()

				End If

				MainMenu.Tools("kEC").SharedProps.Enabled = True

			Case "mnuViewFeeExp"
				If gb_SecurityOn And (gi_FeeScheduleExpSec(0) = 0 Or gi_MainSec(12) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				' A paid-user count of 1 is treated as the Lite tier, which the fee schedules
				' exclude. The permission check runs first, so a user who lacks rights sees the
				' permission message even on Lite.
				If mdlGDecl.gvi_NumOfPaidUsers = 1 Then
					MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				End If

				MainMenu.Tools("kFSExp").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmFeeSchedExp As frmFeeSchedExp = frmFeeSchedExp.DefInstance

				If Not child_frmFeeSchedExp Is Nothing Then

					fp_AssignParent(child_frmFeeSchedExp)

					child_frmFeeSchedExp.Show()
					If child_frmFeeSchedExp.WindowState = FormWindowState.Minimized Then child_frmFeeSchedExp.WindowState = FormWindowState.Normal
					child_frmFeeSchedExp.BringToFront()

				End If

				MainMenu.Tools("kFSExp").SharedProps.Enabled = True

			Case "mnuViewFee"
				'View Fee Schedule
				If gb_SecurityOn And (gi_FeeScheduleSec(0) = 0 Or gi_MainSec(11) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				If mdlGDecl.gvi_NumOfPaidUsers = 1 Then
					MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				End If

				MainMenu.Tools("kFS").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmFeeSched As frmFeeShed = frmFeeShed.DefInstance

				If Not child_frmFeeSched Is Nothing Then

					fp_AssignParent(child_frmFeeSched)

					child_frmFeeSched.Show()
					If child_frmFeeSched.WindowState = FormWindowState.Minimized Then child_frmFeeSched.WindowState = FormWindowState.Normal
					child_frmFeeSched.BringToFront()

				End If

				MainMenu.Tools("kFS").SharedProps.Enabled = True

			Case "mnuViewClient"
				'View Clients
				If gb_SecurityOn And (gi_ClientSec(0) = 0 Or gi_MainSec(6) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				MainMenu.Tools("kClient").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmCli As frmClient = frmClient.DefInstance

				If Not child_frmCli Is Nothing Then

					fp_AssignParent(child_frmCli)
					child_frmCli.Show()
					If child_frmCli.WindowState = FormWindowState.Minimized Then child_frmCli.WindowState = FormWindowState.Normal
					child_frmCli.BringToFront()

				End If
				MainMenu.Tools("kClient").SharedProps.Enabled = True

			Case "mnuViewClientContact"
				'View Client Contacts
				Dim ls_Ans As String
				' Unlike the other views, the tier check comes before the permission check here,
				' and gi_ClientSec(8) is tested whether or not gb_SecurityOn is set.
				If mdlGDecl.gvi_NumOfPaidUsers = 1 Then
					MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				If gi_ClientSec(8) = 0 Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				' The count comes back as a string. An empty result and "0" both stop here, so the
				' contacts form never opens without clients. Example: with 0 clients and
				' gs_Client_CusLabels(0) set to "Customer", the message reads "There are no
				' Customers in the database".
				ls_Ans = mdlGDatabase.gf_ExecuteQueryScalar("SELECT COUNT(*) FROM Client;", mdlGDatabase.cnGlobal, False)
				If ls_Ans = "" Or ls_Ans = "0" Then
					Call MessageBox.Show("There are no " & mdlGDecl.gs_Client_CusLabels(0) & "s in the database", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If
				' This branch disables the tool under its own click key rather than under a
				' k-prefixed key.
				MainMenu.Tools("mnuViewClientContact").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_frmCliCon As frmCliCon = frmCliCon.DefInstance

				If Not child_frmCliCon Is Nothing Then

					fp_AssignParent(child_frmCliCon)

					' CallFromMain is set before Show so the form's load logic can see it was
					' opened from the main menu. This branch does not restore a minimized window.
					child_frmCliCon.CallFromMain = True
					child_frmCliCon.Show()
					child_frmCliCon.BringToFront()

				End If

				MainMenu.Tools("mnuViewClientContact").SharedProps.Enabled = True



			Case "kLinkedDocuments"
				'View Attachments
				If gs_ProdFlavor = "LITE" Then
					' Lite and Basic flavors only get a message, and neither reaches the Else.
					' After that the permission test uses AndAlso, so the arrays are read only
					' when security is on and the user ID, trimmed and upper-cased, is not
					' SUPERVISOR. For example, " supervisor " is exempt.
					MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

				ElseIf gs_ProdFlavor = "BAS" Then

					MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

				ElseIf (gb_SecurityOn And Not mdlSecurity.gs_UserID.Trim.ToUpper = "SUPERVISOR") AndAlso (gi_MainSec(51) = 0 Or gi_FileLinking(0) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				Else
					' A new instance is created, then replaced by an already open
					' frmLinkedDocuments if Application.OpenForms finds one by that name, so an
					' existing window is reused.
					Dim child_frmLinkedDOC As New frmLinkedDocuments()
					If Application.OpenForms.Item("frmLinkedDocuments") IsNot Nothing Then child_frmLinkedDOC = Application.OpenForms.Item("frmLinkedDocuments")

					fp_AssignParent(child_frmLinkedDOC)

					child_frmLinkedDOC.Show()
					If child_frmLinkedDOC.WindowState = FormWindowState.Minimized Then child_frmLinkedDOC.WindowState = FormWindowState.Normal
					child_frmLinkedDOC.BringToFront()
				End If

				'View Terms
			Case "kTerms"
				' Terms opens without disabling any toolbar tool.
				If gb_SecurityOn And (gi_MainSec(38) = 0 Or gi_TermsSec(0) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If


				Dim child_frmTerms As frmTerms = frmTerms.DefInstance

				If Not child_frmTerms Is Nothing Then
					fp_AssignParent(child_frmTerms)

					child_frmTerms.Show()
					If child_frmTerms.WindowState = FormWindowState.Minimized Then child_frmTerms.WindowState = FormWindowState.Normal
					child_frmTerms.BringToFront()
				End If


			Case "mnuViewReminders"
				'View Reminders
				MainMenu.Tools("kReminder").SharedProps.Enabled = False
				' Reminder loading is delegated to fp_viewReminders, with no security or tier
				' check in this branch.
				Call fp_viewReminders()
				MainMenu.Tools("kReminder").SharedProps.Enabled = True

			Case "mnuViewDashboard"
				'view dashboard
				If gb_SecurityOn And gi_MainSec(47) = 0 Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If
				' Tier thresholds: fewer than 2 paid users gets the Lite message, 2 to 4 gets the
				' Basic message, and 5 or more opens the dashboard. For example, 3 users passes
				' the first test and fails the second, so the Basic message is shown.
				If mdlGDecl.gvi_NumOfPaidUsers < 2 Then
					MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				ElseIf mdlGDecl.gvi_NumOfPaidUsers < 5 Then
					MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				End If

				Dim child_Dashboard As frmDashboard = frmDashboard.DefInstance
				If child_Dashboard IsNot Nothing Then
					' The dashboard sets its parent directly instead of calling fp_AssignParent.
					' In MDI mode it becomes a child of this form; otherwise it gets its own
					' taskbar button.
					If mdlMain.gb_NonMdi = False Then
						child_Dashboard.MdiParent = Me
					Else
						child_Dashboard.ShowInTaskbar = True
					End If
					child_Dashboard.Show()
					If child_Dashboard.WindowState = FormWindowState.Minimized Then child_Dashboard.WindowState = FormWindowState.Normal
					child_Dashboard.BringToFront()

				End If

			Case "mnuViewNavigator"
				'View Navigator
				Call fp_LoadNavigator("frmNavRole", "")
				' fp_LoadNavigator receives the role navigator name and an empty second argument,
				' and the main form is repainted afterwards.
				Me.Refresh()


			Case "mnuViewUsers"
				' Clears the first status bar panel before the user list is read.
				sbFrmMain.Items(0).Text = "" 'reset status bar msg
				'***Retrieve the User list from BQUsers table and construct the message
				Dim ls_UserLog As String
				Dim ls_UserLogin As String
				Dim cmdLogin As OleDb.OleDbCommand
				Dim drLogin As OleDb.OleDbDataReader
				Dim ls_Temp As String
				Try
					ls_UserLog = ""
					ls_Temp = ""
					gp_cnGlobal(True)
					cmdLogin = New OleDb.OleDbCommand("SELECT * FROM BQUsers WHERE Misc1=?;", cnGlobal)
					' Only rows whose Misc1 equals gs_ProdCode are listed. OLE DB matches the ?
					' placeholder by position, not by the @Misc1 name.
					cmdLogin.Parameters.AddWithValue("@Misc1", gs_ProdCode)
					drLogin = cmdLogin.ExecuteReader
					Do While drLogin.Read
						' Concatenating with an empty string turns a DBNull Misc2 into empty text.
						' Example: EmployeeID E01 with Misc2 WS2 gives "E01(WS2)", a tab, the
						' login time and a line feed. An empty Misc2 adds no parentheses.
						ls_Temp = drLogin.Item("Misc2") & ""
						If ls_Temp <> "" Then ls_Temp = "(" & ls_Temp & ")"
						ls_UserLog = ls_UserLog & drLogin.Item("EmployeeID") & ls_Temp & vbTab & drLogin.Item("LoginTime") & vbLf
					Loop
					If ls_UserLog <> "" Then
						ls_UserLogin = "Currently logged Users and their login time are:" & vbLf & vbLf
						ls_UserLogin = ls_UserLogin & ls_UserLog
					Else
						' An empty list produces an explanatory message instead of a blank box.
						ls_UserLogin = " User log is Empty. User list is only available when " & My.Resources.ApplicationName & " Login security is ON. " & vbLf & vbLf
					End If

					MessageBox.Show(ls_UserLogin, "Currently Logged Users", MessageBoxButtons.OK, MessageBoxIcon.Information)

				Catch ex As Exception
					MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Finally
					' The reader is closed in Finally, so a failure during Read still releases it.
					' The error text itself is shown by the Catch.
					If drLogin IsNot Nothing Then drLogin.Close()
					drLogin = Nothing
				End Try


			Case "mnuVendors"

				'View Vendors
				If gb_SecurityOn And (gi_VendorSec(0) = 0 Or gi_MainSec(29) = 0) Then
					MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				MainMenu.Tools("kVendor").SharedProps.Enabled = False
				Me.Refresh()

				Dim child_Vendor As frmVendor = frmVendor.DefInstance

				If Not child_Vendor Is Nothing Then


					' When frmVendor reports NoAccess, the fetched instance is disposed instead of
					' shown. The tool is re-enabled either way.
					If child_Vendor.NoAccess Then
						child_Vendor.Dispose()
					Else
						fp_AssignParent(child_Vendor)
						child_Vendor.Show()
						If child_Vendor.WindowState = FormWindowState.Minimized Then child_Vendor.WindowState = FormWindowState.Normal
						child_Vendor.BringToFront()
					End If

				End If

				MainMenu.Tools("kVendor").SharedProps.Enabled = True


			Case "mnuHelpVelroVioWeb"
				'link to web
				Dim ls_Address As String
				' The FileVersion of the running assembly file goes into the query string as-is,
				' without MyUrlEncode.
				Dim ls_Version As String = _
				 System.Diagnostics.FileVersionInfo.GetVersionInfo( _
				 System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion


				' Free-text company fields pass through MyUrlEncode so spaces and "&" don't split
				' the query string. The fixed AppID and the numeric user count are appended
				' unencoded.
				ls_Address = "?cn=" & MyUrlEncode(gs_CoName)
				ls_Address = ls_Address & "&AppID=BQ2013"
				ls_Address = ls_Address & "&lk=" & MyUrlEncode(gs_LicKey)
				ls_Address = ls_Address & "&Version=" & ls_Version
				ls_Address = ls_Address & "&nou=" & CStr(gvi_NumOfPaidUsers)


				ls_Address = ls_Address & "&ad1=" & MyUrlEncode(gs_CoAddress)
				ls_Address = ls_Address & "&ad2=" & MyUrlEncode(gs_CoAddress2)
				ls_Address = ls_Address & "&city=" & MyUrlEncode(gs_CoCity)
				ls_Address = ls_Address & "&st=" & MyUrlEncode(gs_CoState)
				ls_Address = ls_Address & "&zip=" & MyUrlEncode(gs_CoZip)
				ls_Address = ls_Address & "&tel=" & MyUrlEncode(gs_CoPhone)
				ls_Address = ls_Address & "&fax=" & MyUrlEncode(gs_CoFax)

				ls_Address = ls_Address & "&email=" & MyUrlEncode(gs_CoEmail)

				' DoEvents lets pending UI messages, such as the menu closing, be processed before
				' the external process starts.
				Application.DoEvents()
				' The system's opener shows the address in the default browser.
				Dim ps_Temp As New System.Diagnostics.ProcessStartInfo("http://www.vendor.example/bq2013userpage.asp" & ls_Address)
				' Only the FileName of the ProcessStartInfo is used; gp_RunProcess receives the
				' full address string.
				gp_RunProcess(ps_Temp.FileName)

			Case "kMessages"
				' Here 1 paid user gets the Lite message and anything under 5, including 0, gets
				' the Basic message. The dashboard branch instead sends 0 to the Lite message.
				If gvi_NumOfPaidUsers = 1 Then
					MessageBox.Show(My.Resources.LiteMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				ElseIf gvi_NumOfPaidUsers < 5 Then
					MessageBox.Show(My.Resources.BasicMessage, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				Me.Refresh()

				Dim child_frmMsg As frmMessage = frmMessage.DefInstance

				If Not child_frmMsg Is Nothing Then
					fp_AssignParent(child_frmMsg)

					child_frmMsg.Show()
					child_frmMsg.BringToFront()

				End If

			Case "kWorkflow"

				' The empty first branch lets Enterprise flavor or evaluation mode fall through to
				' open the form. PRO, BAS and any other flavor value get their tier message and
				' exit.
				If gs_ProdFlavor = "ENT" Or gb_InEvalMode = True Then

				ElseIf gs_ProdFlavor = "PRO" Then
					MsgBox(My.Resources.ProMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub

				ElseIf gs_ProdFlavor = "BAS" Then
					MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				Else
					MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				End If


				' The form opens only when its fbAllowRead flag is set. If it is not minimized, it
				' is brought forward only when already visible.
				If frmWorkFlow.fbAllowRead Then
					fp_AssignParent(frmWorkFlow)
					frmWorkFlow.Show()
					If frmWorkFlow.WindowState = FormWindowState.Minimized Then
						frmWorkFlow.WindowState = FormWindowState.Normal
					ElseIf frmWorkFlow.Visible Then
						frmWorkFlow.BringToFront()
					End If
				End If

			Case "kToDoTasks"

				' Tasks also accept the PRO flavor; otherwise the same fall-through pattern as
				' Workflow applies.
				If gs_ProdFlavor = "ENT" Or gs_ProdFlavor = "PRO" Or gb_InEvalMode Then

				ElseIf gs_ProdFlavor = "BAS" Then
					MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				Else
					MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
					Exit Sub
				End If


				' When fbAllowRead is False no message appears and the click does nothing.
				If frmTasks.fbAllowRead Then
					fp_AssignParent(frmTasks)
					frmTasks.Show()

					If frmTasks.WindowState = FormWindowState.Minimized Then
						frmTasks.WindowState = FormWindowState.Normal
					ElseIf frmTasks.Visible Then
						frmTasks.BringToFront()
					End If
				End If

		End Select

	End Sub

#End Region
End Class
