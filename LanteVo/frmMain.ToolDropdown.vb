' Handles the main form's menu behaviour: it lists sessions from other computers before a
' database-wide action, and it sets which menu tools are enabled just before each dropdown opens.
' It also stamps the shared refresh timestamps, finds an open form by name, and checks whether the
' installation has a single paid user. The methods share global state rather than calling each
' other: the connection cnGlobal, the gb_NonMdi window mode, the gi_*Sec permission arrays and the
' gb_Allow flag.
#Region "Imports..."
Imports BQEFSWiz2013.EFSWIZ
Imports BQSFSWiz2013.SFSWIZ
Imports BQProjectWiz2013.PROJWIZ
Imports BQCompanyWiz2013.COMWIZ
Imports BQInstrument2013
Imports System.Data.OleDb
Imports Interop
Imports BQMessageBox2013
Imports BQClientWiz2013
Imports BQEmployeeWiz2013
Imports BQExpenseWiz2013
Imports BQUserManagment2013
Imports BQActivityWiz2013
Imports BQPhasedInv2013
#End Region

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "Friend Variables..."
#End Region


#Region "BillingDetailsWizard Controls Events..."


	''' <summary>
	''' Every edit attempt on an explorer bar item is cancelled, so its captions cannot be renamed
	''' in place.
	''' </summary>
	Private Sub MainExpBar_ItemEnteringEditMode(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.CancelableItemEventArgs) Handles MainExpBar.ItemEnteringEditMode
		e.Cancel = True
	End Sub

#End Region

#Region "Friend Procedures / Functions..."

	''' <summary>
	''' Returns an Object that holds a Boolean. The result is True unless the Yes/No prompt was
	''' shown and answered No, so a caller can go on whenever no other users are listed.
	''' </summary>
	Friend Function fp_ViewAllLoggedUsers(Optional ByVal pYesNoMessage As Boolean = False) As Object
		Dim lstr_UserList As String
		Dim lstr_UserName As String
		Dim lstr_Mod As String
		Dim llst_UserMod As System.Data.OleDb.OleDbDataReader
		Dim lcmd_UserMod As System.Data.OleDb.OleDbCommand
		Dim lstr_SQLSelect As String
		Dim lstr_MsgBod As String
		Dim lb_Return As Object

		lb_Return = True

		' The first status bar panel is cleared before anything else, even if the query later
		' fails.
		sbFrmMain.Items(0).Text = ""

		Try
			lstr_UserList = "" : lstr_Mod = "" : lstr_UserName = ""
			' The global connection is prepared here because the command below runs on cnGlobal.
			mdlGDatabase.gp_cnGlobal(True)

			Dim lstr_ComputerName As String = SystemInformation.ComputerName
			lstr_SQLSelect = "SELECT BQUsers.EmployeeID, BQUsers.Misc1, BQUsers.Misc2, BQUsers.LoginTime FROM BQUsers "
			' Rows whose Misc2 equals this computer's name are left out, so the list holds only
			' sessions from other machines. Under SQL comparison rules, a row with a null Misc2 is
			' also left out.
			lstr_SQLSelect = lstr_SQLSelect & "WHERE BQUsers.Misc2 <> ?;"
			lcmd_UserMod = New System.Data.OleDb.OleDbCommand(lstr_SQLSelect, cnGlobal)
			' OleDb binds parameters by position, so the "?" name is ignored and only the order of
			' adding counts.
			lcmd_UserMod.Parameters.AddWithValue("?", lstr_ComputerName)
			llst_UserMod = lcmd_UserMod.ExecuteReader

			While llst_UserMod.Read
				lstr_UserName = llst_UserMod.Item("Misc1") & ""
				lstr_Mod = llst_UserMod.Item("Misc2") & ""
				If lstr_Mod <> "" Then lstr_Mod = "(" & lstr_Mod & ")"
				' Each row becomes EmployeeID, then Misc2 in parentheses when it is not empty, a
				' tab, Misc1, a tab, LoginTime and a line feed. For example, E1 with Misc2 WS2
				' gives "E1(WS2)", a tab, the name, a tab and the time.
				lstr_UserList = lstr_UserList & llst_UserMod.Item("EmployeeID") & lstr_Mod & Chr(9) & lstr_UserName & Chr(9) & llst_UserMod.Item("LoginTime") & Chr(10)
			End While

			' gb_Allow is set only when no other sessions are listed. When users are listed, it
			' keeps whatever value it had before.
			If lstr_UserList <> "" Then
				' In informational mode the user can only press OK, so the return value stays True
				' even when other users are listed.
				If pYesNoMessage = False Then
					lstr_MsgBod = "It appears the following users are using your database. Please make" & vbLf
					lstr_MsgBod = lstr_MsgBod & "sure they are logged out prior to using this function." & vbLf & vbLf
					lstr_MsgBod = lstr_MsgBod & lstr_UserList
					MessageBox.Show(lstr_MsgBod, "Logged User List", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Else
					lstr_MsgBod = "It appears the following users are using your database." & vbCrLf & "Are you sure you want to continue?" & vbLf & vbLf
					lstr_MsgBod = lstr_MsgBod & lstr_UserList
					If MessageBox.Show(lstr_MsgBod, "Logged User List", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
						lb_Return = False
					End If
				End If
			Else
				gb_Allow = True
			End If

		Catch excep As Exception
			' After an exception, only the stack trace is shown, and the function still returns
			' True.
			MsgBox(excep.StackTrace)
		Finally
			' The reader is Nothing if the failure happened before ExecuteReader, which is why it
			' is checked before it is closed.
			If llst_UserMod IsNot Nothing Then llst_UserMod.Close()
			llst_UserMod = Nothing
		End Try

		Return lb_Return

	End Function

	''' <summary>
	''' Recomputes the enabled state of tools each time a menu is about to drop down. Each menu key
	''' is tested separately. An empty Catch wraps the whole body, so any failure, such as no active
	''' MDI child, silently stops the update and leaves the remaining tools as they were.
	''' </summary>
	Private Sub MainMenu_BeforeToolDropdown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs) Handles MainMenu.BeforeToolDropdown
		Dim lb_Enable As Boolean
		Try
			If e.Tool.Key = "menuRepairDB" Then
				'--Don't allow repair on SQL
				If gs_DataProvider.ToUpper = "SQL" Then
					MainMenu.Tools("mnuSettingsUtilsRepair").SharedProps.Enabled = False
				Else
					MainMenu.Tools("mnuSettingsUtilsRepair").SharedProps.Enabled = True
				End If
			End If

			If e.Tool.Key = "mnuEdit" Then
				If Me.ActiveMdiChild.Name = "frmTimeCard" And fbTEsCoppied = True Then
					MainMenu.Tools("mnuEditPasteSpecial").SharedProps.Enabled = True
				Else
					MainMenu.Tools("mnuEditPasteSpecial").SharedProps.Enabled = False
				End If
				' Editing tools are enabled with two or more children open, or with one child that
				' is not a navigator or dashboard form. With no children open, lb_Enable keeps its
				' default of False.
				If Me.MdiChildren.Length > 1 Then
					lb_Enable = True
				ElseIf Me.MdiChildren.Length > 0 Then
					If Not Me.MdiChildren(0).Name.StartsWith("frmNav") And Not Me.MdiChildren(0).Name.StartsWith("frmDash") Then
						lb_Enable = True
					Else
						lb_Enable = False
					End If
				End If

				'--Enable or disable Delete/Cut...
				MainMenu.Tools("mnuEditDelete").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuEditCut").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuEditPasteSpecial").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuEditPaste").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuEditCopy").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuEditUndo").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("mnuRefresh").SharedProps.Enabled = lb_Enable

				'--Edit Menu...
				MainMenu.Tools("mnuSelectAll").SharedProps.Enabled = lb_Enable
				MainMenu.Tools("kFieldChooser").SharedProps.Enabled = lb_Enable

				Dim lstr_FindWindow As String
				' IndexOf does a substring search on this list, so any active form whose name
				' appears inside the string matches. The stray leading space and the empty entry
				' between commas have no effect on the result.
				lstr_FindWindow = " frmTimeCard,frmExpLog,frmActivity,frmExpense,frmBudg,"
				lstr_FindWindow = lstr_FindWindow & "frmEstimate,frmFeeShed,frmFeeSchedExp,frmBillRev,"
				lstr_FindWindow = lstr_FindWindow & "frmInvRev,frmPayment,frmSimpleTC,frmReviewer,frmAssign,frmSimpleEL,"
				lstr_FindWindow = lstr_FindWindow & "frmLinkedDocuments,frmPTO,frmBillSched,"
				lstr_FindWindow = lstr_FindWindow & ",frmManInv"
				lstr_FindWindow = lstr_FindWindow & ",frmTasks"
				lstr_FindWindow = lstr_FindWindow & ",frmAllocate"
				' In non-MDI mode there is no active child to test, so the field chooser is always
				' disabled.
				If gb_NonMdi = False Then
					If lstr_FindWindow.IndexOf(Me.ActiveMdiChild.Name) >= 0 Then
						MainMenu.Tools("kFieldChooser").SharedProps.Enabled = True
					Else
						MainMenu.Tools("kFieldChooser").SharedProps.Enabled = False
					End If
				Else
					MainMenu.Tools("kFieldChooser").SharedProps.Enabled = False
				End If

				'--Export to Excel
				If gb_NonMdi = False Then
					' Export starts out disabled, and each Case copies the enabled state of the
					' active child's own export tool. Forms that are not listed, and the empty
					' cases for frmProject, frmPayment and frmAutoComplete, leave it disabled.
					MainMenu.Tools("kExportToExcel").SharedProps.Enabled = False
					Select Case Me.ActiveMdiChild.Name
						Case "frmAllocate"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = My.Forms.frmAllocate.TB.Tools("kExportToExcel").SharedProps.Enabled
						Case "frmSearch"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmSearch.DefInstance.lblSeacrch.Enabled
						Case "frmEmp"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmEmp.DefInstance.TB.Tools("Excel").SharedProps.Enabled
						Case "frmClient"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmClient.DefInstance.TB.Tools("Excel").SharedProps.Enabled
						Case "frmActivity"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmActivity.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmExpense"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmExpense.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmFeeShed"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmFeeShed.DefInstance.MnuSFS.Tools("Export").SharedProps.Enabled
						Case "frmFeeSchedExp"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmFeeSchedExp.DefInstance.MnuEFS.Tools("kExport").SharedProps.Enabled
						Case "frmVendor"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmVendor.DefInstance.TB.Tools("Excel").SharedProps.Enabled
						Case "frmCliCon"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmCliCon.DefInstance.TB.Tools("Excel").SharedProps.Enabled
						Case "frmReminder"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmReminder.DefInstance.TB.Tools("kExcel").SharedProps.Enabled
						Case "frmProject"
						Case "frmBudg"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmBudg.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmEstimate"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmEstimate.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmTimeCard"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmTimeCard.DefInstance.tbrTC.Tools("Excel").SharedProps.Enabled
							' When this time-entry permission is False, Delete is turned off even
							' though lb_Enable turned it on above.
							If gi_TimeEntrySec(2) = False Then
								MainMenu.Tools("mnuEditDelete").SharedProps.Enabled = False
							End If
						Case "frmCalView"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmCalView.DefInstance.TB.Tools("Excel").SharedProps.Enabled
							If gi_TimeEntrySec(2) = False Then
								MainMenu.Tools("mnuEditDelete").SharedProps.Enabled = False
							End If
						Case "frmExpLog"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmExpLog.DefInstance.tbrEL.Tools("Excel").SharedProps.Enabled
						Case "frmBillSched"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmBillSched.DefInstance.TB.Tools("kExport").SharedProps.Enabled
						Case "frmBillRev"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmBillRev.DefInstance.TB.Tools("Send to Excel").SharedProps.Enabled
						Case "frmInvRev"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmInvRev.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmManInv"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmManInv.DefInstance.PopUpMI.Tools("Export").SharedProps.Enabled
						Case "frmPayment"
						Case "frmArchiveRestore"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmArchiveRestore.DefInstance.tbrAR.Tools("Send to Excel").SharedProps.Enabled
						Case "frmPO"
							' frmPO and frmVendorBills are found through Application.OpenForms and
							' cast, instead of through a DefInstance property.
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = CType(Application.OpenForms("frmPO"), frmPO).TB.Tools("kExporttoExcel").SharedProps.Enabled
						Case "frmVendorBills"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = CType(Application.OpenForms("frmVendorBills"), frmVendorBills).TB.Tools("kExporttoExcel").SharedProps.Enabled
						Case "frmGrouping"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmGrouping.DefInstance.TB.Tools("Export").SharedProps.Enabled
						Case "frmMIED"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmMIED.DefInstance.tbrMIED.Tools("Send to Excel").SharedProps.Enabled
						Case "frmMITD"
							MainMenu.Tools("kExportToExcel").SharedProps.Enabled = frmMITD.DefInstance.tbrMITD.Tools("Send to Excel").SharedProps.Enabled
						Case "frmAutoComplete"
					End Select
				Else
					MainMenu.Tools("kExportToExcel").SharedProps.Enabled = False
				End If
			End If

			' Each of the four project tools is enabled exactly when its gi_AssignSec entry is
			' nonzero.
			If e.Tool.Key = "mnuProjects" Then
				If gi_AssignSec(3) = 0 Then
					MainMenu.Tools("kProjectSFS").SharedProps.Enabled = False
				Else
					MainMenu.Tools("kProjectSFS").SharedProps.Enabled = True
				End If
				If gi_AssignSec(4) = 0 Then
					MainMenu.Tools("kProjectEFS").SharedProps.Enabled = False
				Else
					MainMenu.Tools("kProjectEFS").SharedProps.Enabled = True
				End If
				If gi_AssignSec(5) = 0 Then
					MainMenu.Tools("kProjectBudget").SharedProps.Enabled = False
				Else
					MainMenu.Tools("kProjectBudget").SharedProps.Enabled = True
				End If
				If gi_AssignSec(6) = 0 Then
					MainMenu.Tools("kProjectEstimate").SharedProps.Enabled = False
				Else
					MainMenu.Tools("kProjectEstimate").SharedProps.Enabled = True
				End If
			ElseIf e.Tool.Key = "mnuSecurity" Then
				' Enabling the security menu's items is left entirely to fp_TurnSecurityOnOff.
				fp_TurnSecurityOnOff(True)
			ElseIf e.Tool.Key = "mnuView" Then
				' The to-do tool follows the gi_MainSec entry at index 55: zero disables it, and
				' any other value enables it.
				If gi_MainSec(55) = 0 Then
					MainMenu.Tools("kToDoTasks").SharedProps.Enabled = False
				Else
					MainMenu.Tools("kToDoTasks").SharedProps.Enabled = True
				End If
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Sets every shared refresh timestamp listed here to the current time. Now is read on each
	''' line, so the stored values can differ slightly.
	''' </summary>
	Private Sub subSetRefreshVars()
		g_dtEmployee = Now
		g_dtClient = Now
		g_dtProject = Now
		g_dtEG = Now
		g_dtCG = Now
		g_dtPG = Now
		g_dtAG = Now
		g_dtEXG = Now
		g_dtFeeSchedule = Now
		g_dtFeeScheduleExp = Now
		g_dtToDo = Now
		g_dtBudget = Now
		g_dtCliContact = Now
		g_dtSetting = Now
		g_dtCurrency = Now
		g_dtActivity = Now
		g_dtExpense = Now
		g_dtTerms = Now
		g_dtBillRev = Now
		g_dtEstimate = Now
		g_dtVendorBills = Now
		g_dtPayment = Now
	End Sub

	''' <summary>
	''' Compares form names case-insensitively. In non-MDI mode it searches every open form in the
	''' application; otherwise it searches only this form's MDI children. It stops at the first
	''' match, brings that form to the front only when pBringToFront is True, and returns False when
	''' nothing matches.
	''' </summary>
	Public Function IsLoaded(ByVal frmName As String, Optional ByVal pBringToFront As Boolean = False) As Boolean

		Dim lb_WasFound As Boolean = False
		Dim lfrm_NewForm As Windows.Forms.Form
		Dim lfrm_WinForm As Windows.Forms.Form()
		Dim lfc_WinForm As System.Windows.Forms.FormCollection

		If gb_NonMdi Then
			lfc_WinForm = Application.OpenForms
			For Each lfrm_NewForm In lfc_WinForm
				If lfrm_NewForm.Name.ToUpper = frmName.ToUpper Then
					lb_WasFound = True
					If pBringToFront Then
						lfrm_NewForm.BringToFront()
					End If
					Exit For
				End If
			Next
			lfc_WinForm = Nothing
		Else
			lfrm_WinForm = Me.MdiChildren
			For Each lfrm_NewForm In lfrm_WinForm
				If lfrm_NewForm.Name.ToUpper = frmName.ToUpper Then
					lb_WasFound = True
					If pBringToFront Then
						lfrm_NewForm.BringToFront()
					End If
					Exit For
				End If
			Next
			lfrm_WinForm = Nothing
		End If
		lfrm_NewForm = Nothing

		Return lb_WasFound
	End Function

	''' <summary>
	''' With exactly one paid user, it shows the resource message and returns True. Any other count
	''' returns False without a message, so callers can block a feature with a single check.
	''' </summary>
	Private Function lf_IsBQLite() As Boolean
		If gvi_NumOfPaidUsers = 1 Then
			MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.ApplicationName)
			Return True
		Else
			Return False
		End If
	End Function


#End Region

End Class
