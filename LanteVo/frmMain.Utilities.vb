' Utility actions for the main form: compacting the Jet database file, opening the reminders
' window, pulling lists through the accounting bridge, launching the report designer,
' recalculating project totals and limiting a splitter. The repair routine closes the shared
' global connection before it touches the file. GetDataFromQB either reuses the shared bridge
' object or creates and connects its own, and it disconnects only a bridge it created. The
' reminders and bridge actions stop with a message when the paid-user count is 1. Older routines
' send every error to one labelled message box, while the bridge code uses Try/Finally.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinTabbedMdi
Imports BQQBClient2013
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Shared

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	'================================================================================
	'Function Name:			fp_UtiRepair
	'
	'Description:			utility to repair an Access DB
	'
	'Arguments:				none
	'
	'Returns:				nothing
	'
	'Date Created:			Jan 2002
	'================================================================================
	Private Sub fp_UtiRepair()
		Dim li_Ans As Integer
		Dim lo_JetEngine As JRO.JetEngine
		Dim ll_Rtn As Long
		Dim ls_File As String
		Dim ls_Msg As String

		' Only the Jet provider is handled; any other provider returns without a message.
		If gs_DataProvider.ToUpper <> "JET" Then
			Exit Sub
		End If

		ls_Msg = "Prior to repairing your database," & vbCrLf
		ls_Msg = ls_Msg & "make sure no one else is using " & My.Resources.ApplicationName & "." & vbCrLf & vbCrLf
		ls_Msg = ls_Msg & "Also, please make sure all the screens are closed." & vbCrLf & vbCrLf
		ls_Msg = ls_Msg & "The repair and compact process can take several minutes to" & vbCrLf
		ls_Msg = ls_Msg & "complete. Please do not interrupt the repair process. Interrupting" & vbCrLf
		ls_Msg = ls_Msg & "the process might damage your data." & vbCrLf & vbCrLf
		ls_Msg = ls_Msg & "Click Yes when ready."

		' Any answer other than Yes exits before the cursor changes or the connection is closed.
		li_Ans = MsgBox(ls_Msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm Repair")
		If li_Ans <> MsgBoxResult.Yes Then
			Exit Sub
		End If
		Cursor.Current = Cursors.WaitCursor

		On Error GoTo Trap_Error

		' Jet compaction needs the file free, so the application's own connection is closed first.
		If cnGlobal.State = ConnectionState.Open Then
			cnGlobal.Close()
		End If
		lo_JetEngine = New JRO.JetEngine
		' A backup is copied beside the database with .Pr appended to the path, so C:\Data\x.mdb
		' gives C:\Data\x.mdb.Pr.
		ls_File = gs_DBDir & ".Pr"
		ll_Rtn = CopyFile(gs_DBDir, ls_File, 0)
		' The compacted result goes to a sibling file named by appending 2.mdb to the path (x.mdb
		' becomes x.mdb2.mdb). It uses engine type 5 and the same password on both sides.
		lo_JetEngine.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=" & gs_DBPwd & ";Data Source=" & gs_DBDir, "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=" & gs_DBPwd & ";Data Source=" & gs_DBDir & "2.mdb;Jet OLEDB:Engine Type=5")
		' The compacted file is copied back over the original, and a zero return is treated as
		' failure. In that case the message names the kept file and control jumps to the shared
		' error display.
		ll_Rtn = CopyFile(gs_DBDir & "2.mdb", gs_DBDir, 0)
		If ll_Rtn = 0 Then
			ls_Msg = " An error occurred while attempting to repair the database " & vbCrLf
			ls_Msg = ls_Msg & " The compacted copy could not replace the original and was kept as " & gs_DBDir & "2.mdb"
			GoTo 101
		End If
		' The temporary compacted file is deleted only after the copy back succeeded.
		Kill(gs_DBDir & "2.mdb")
		Cursor.Current = Cursors.Default
		MsgBox("Database Repair Successfully Completed", MsgBoxStyle.Exclamation, My.Resources.ApplicationName)
		Exit Sub

' Any runtime error after error trapping starts lands here. Resume 101 clears the error state and
' reuses the same message display as the copy failure.
Trap_Error:
		ls_Msg = " An error occurred while attempting to repair the database " & vbCrLf
		ls_Msg = ls_Msg & " Error Num " & CStr(Err.Number) & " " & Err.Description
		Resume 101

101: 
		Cursor.Current = Cursors.Default
		li_Ans = MsgBox(ls_Msg, MsgBoxStyle.Exclamation, "Error")
		Cursor.Current = Cursors.Default

	End Sub

	Friend Sub fp_viewReminders()
		' This function displays reminders screens
		If gvi_NumOfPaidUsers = 1 Then
			MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
			Exit Sub
		End If
		frmMain.DefInstance.Refresh()

		' In tab-MDI or non-MDI mode the reminders form is a free window shown in the taskbar.
		' Otherwise it becomes an MDI child of the main form.
		Dim lo_Reminder As frmReminder = frmReminder.DefInstance
		If lo_Reminder IsNot Nothing Then
			With lo_Reminder
				If gb_TabMdi Then
					.ShowInTaskbar = True
				ElseIf gb_NonMdi Then
					.ShowInTaskbar = True
				Else
					.MdiParent = frmMain.DefInstance
				End If

				' When the reminders form reports NoAccess, it is disposed instead of shown.
				If frmReminder.NoAccess = True Then
					.Dispose()
				Else
					.Show()
					.BringToFront()
				End If

			End With
		End If

	End Sub

	''' <summary>
	''' Index picks which list to import, and the bridge result is returned. The Employee and
	''' all-lists choices also trigger a notice about default rates. Only the people, project,
	''' activity and expense lists refresh their group tables.
	''' </summary>
	Private Function GetDataFromQB(Index As Short) As Boolean

		Dim bRet As Boolean
		Dim objQB As CBQQBBridge, bFlag As Boolean
		Dim sMsg As String

		If gvi_NumOfPaidUsers = 1 Then
			MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
			GetDataFromQB = False
			Exit Function
		End If
		bFlag = False
		Try
			System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

			' A shared bridge is reused as is, and only a newly created bridge has to connect.
			If g_objBQQB Is Nothing Then
				objQB = New CBQQBBridge
			Else
				objQB = g_objBQQB
			End If
			objQB.UseBQSTable = True
			objQB.ConnectString = gs_ConnectString
			objQB.BQSettingsPath = Application.StartupPath & "\Sample_Datafile2009.bqs"
			' The registry value defaults to "0", so single-file mode is off unless it is set.
			Dim qbFileMode As Boolean = CBool(GetRegistrySettings.gf_GetRegSetting("BQ2013", "GENERAL", "QBFileModeSingle", "0"))
			objQB.IsQBSingleMode = qbFileMode
			objQB.IsSilentMode = False 'On this screen form, BQ bridge not returns results back
			objQB.UsePreferencesBQ = True
			objQB.HelpFilePath = gsHelpFilePath
			objQB.HelpID = 119
			If g_objBQQB Is Nothing Then
				' On a failed connect this returns False, and the Finally block still runs. Its
				' inner Try absorbs any exception from the disconnect call.
				If Not objQB.ConnectToQB(True) Then
					objQB = Nothing
					Return False
				End If
			End If

			' Index values outside 0 to 13 leave bRet False, so the function returns False with no
			' message.
			Select Case Index
				Case 0 'Employee
					bRet = objQB.GetDataFromQB(enTables.Employee)
					bFlag = True
					gp_UpdateGroupTables("", "Employee", "", True)
				Case 1
					bRet = objQB.GetDataFromQB(enTables.Vendor)
					gp_UpdateGroupTables("", "Vendor", "", True)
				Case 2 'Client
					bRet = objQB.GetDataFromQB(enTables.CustomerSold)
					gp_UpdateGroupTables("", "Client", "", True)
				Case 3 'Job
					bRet = objQB.GetDataFromQB(enTables.Job)
					gp_UpdateGroupTables("", "Project", "", True)
				Case 4 'Activity
					bRet = objQB.GetDataFromQB(enTables.Activity)
					gp_UpdateGroupTables("", "Activity", "", True)
				Case 5 'Expense
					bRet = objQB.GetDataFromQB(enTables.Expense)
					gp_UpdateGroupTables("", "Expense", "", True)
				Case 7 'Income
					bRet = objQB.GetDataFromQB(enTables.Income)
				Case 8
					bRet = objQB.GetDataFromQB(enTables.Chart_Of_Accounts)
				Case 9
					bRet = objQB.GetDataFromQB(enTables.UnitsOfMeasure)
				Case 10
					bRet = objQB.GetDataFromQB(enTables.Class)
				Case 11
					bRet = objQB.GetDataFromQB(enTables.BankAccounts)
				Case 12 ' Pay types
					bRet = objQB.GetDataFromQB(enTables.PayrollPayCode)
				Case 6 'Terms
					bRet = objQB.GetDataFromQB(enTables.Terms)
				Case 13 'AllList
					bRet = objQB.GetDataFromQB(enTables.GetAllList)
					bFlag = True
					gp_UpdateGroupTables("", "Activity", "", True)
					gp_UpdateGroupTables("", "Expense", "", True)
					gp_UpdateGroupTables("", "Client", "", True)
					gp_UpdateGroupTables("", "Project", "", True)
					gp_UpdateGroupTables("", "Employee", "", True)
					gp_UpdateGroupTables("", "Vendor", "", True)
			End Select
			If bRet Then
				' The completion message is suppressed when the main form's fb_QBMsgOff flag is
				' set.
				If Not frmMain.DefInstance.fb_QBMsgOff Then
					MessageBox.Show("Get from QB task completed!", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				'Errors are presented by BQQB
			End If
			' The rate notice is shown whenever Employee or all lists were requested, whether or
			' not the import succeeded.
			If bFlag Then
				sMsg = "For the new employees transferred from QuickBooks, a default Bill Rate and Cost " & vbCrLf
				sMsg = sMsg & "Rate of $1.00 was assigned. It is recommended that you update these rates to" & vbCrLf
				sMsg = sMsg & "their actual rates. This is done because QuickBooks does not have default rates" & vbCrLf
				sMsg = sMsg & "for employees." & vbCrLf & vbCrLf
				MsgBox(sMsg, MsgBoxStyle.Information, My.Resources.ApplicationName)
				bFlag = Not bFlag
			End If
			Return bRet
		Finally
			Try
				' Only a bridge created here is disconnected; a shared one stays connected for
				' later calls.
				If g_objBQQB Is Nothing Then objQB.ConnectToQB(False)
				objQB = Nothing
			Catch  'Do Nothing
				objQB = Nothing
			End Try
			System.Windows.Forms.Cursor.Current = Cursors.Default
			' DoEvents lets the cursor reset be processed before control returns.
			System.Windows.Forms.Application.DoEvents()
		End Try

	End Function

	'================================================================================
	'Sub Name:				fp_LaunchCRW
	'
	'Purpose of Module:  	 Launches Crystal Report Writer
	'
	'Returns:				nothing
	'
	'Date Created:			01/30/96
	'================================================================================
	Private Sub fp_LaunchCRW()

		Dim ls_TaskID As String
		Dim ls_Msg As String
		Dim lv_TaskID As Object

		'Set up statement to launch Crystal Report Writer
		On Error GoTo Trap_Err

		' A blank designer path falls back to the application path and is stored back into the
		' global setting.
		If Trim(gs_ReportDesigner) = "" Then
			gs_ReportDesigner = AppPath
		End If
		ls_TaskID = gs_ReportDesigner & "\crw32.exe "

		'Launch CRW 
		lv_TaskID = Shell(ls_TaskID, AppWinStyle.NormalFocus)

		Exit Sub
Trap_Err: 
		' Error 53 is the runtime's file-not-found error, raised by Shell when crw32.exe is
		' absent.
		If Err.Number = 53 Then
			ls_Msg = My.Resources.ApplicationName & " cannot locate the report designer application." & vbLf
			ls_Msg = ls_Msg & "Please specify the correct location of the report designer  " & vbLf
			ls_Msg = ls_Msg & "in your User Preferences screen. " & vbLf & vbLf
			ls_Msg = ls_Msg & "The following file is missing...  " & vbLf
			ls_Msg = ls_Msg & "CRW32.EXE" & vbLf & vbLf

			' Resume clears the error before the message is shown at the shared label.
			Resume 5503
		End If

		ls_Msg = "An unknown Error occurred in fp_LaunchCRW." & vbLf
		ls_Msg = ls_Msg & " Please contact software vendor.  Error Num: " & CStr(Err.Number) & ""
		ls_Msg = ls_Msg & " " & vbLf & ErrorToString(Err.Number)
		Resume 5503
5503: 
		MsgBox(ls_Msg)

	End Sub

	Private Sub fp_ReCalc()
		Dim sMsg As String
		' The request string GETALLPROJECTS has totals recalculated for every project, after which
		' the recalc menu tool is re-enabled.
		sMsg = "GETALLPROJECTS"
		gp_RefreshProjectTotals(sMsg)
		frmMain.DefInstance.MainMenu.Tools("munUtilsRecalcAccount").SharedProps.Enabled = True
	End Sub

	Public Sub L_LayoutLoad()
	End Sub

	Private Sub L_LayoutSave()
	End Sub

    Private Sub splMain_SplitterMoving(sender As Object, e As System.Windows.Forms.SplitterEventArgs)
        ' The splitter position is capped at 305 pixels, so a drag to 400 stops at 305 and smaller
        ' positions pass unchanged.
        If e.SplitX > 305 Then
            e.SplitX = 305
        End If
    End Sub
End Class
