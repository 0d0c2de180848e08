' Lists every open timer form as one row of an in-memory table bound to gridTimer, and restores
' layout choices from saved settings on load. Each row is tied to its timer form by the form's
' fs_handle string, stored in the frmHandle column. Activating a row shows its description and
' memo, and fp_BindCombo mirrors that timer's Start and Stop availability. Timer forms push later
' changes back through fp_UpdateRow, which finds the row by the same handle and either edits or
' deletes it. The dt columns are created in Load, so Load must run before any row is added or
' updated.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Win32
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form

    Private Sub frmTimerControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


		ExpandableGroupBox.Expanded = gf_GetRegSetting("BQ2013", Me.Name, "ExpGroupBox", False)
			
		TB.Visible = gf_GetRegSetting("BQ2013", Me.Name, "TB", True)
		' The show/hide state button is checked when the toolbar is hidden, so its state is always
		' the inverse of TB.Visible.
		If TB.Visible = True Then
			CType(TB.Tools("kShowHideToolbar"), StateButtonTool).Checked = False
		Else
			CType(TB.Tools("kShowHideToolbar"), StateButtonTool).Checked = True
		End If

		' A stored value of "0" docks the spelling toolbar on the left; any other value makes it
		' float.
		If gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "0" Then
			TBSpell.Toolbars(0).DockedPosition = DockedPosition.Left
		Else
			TBSpell.Toolbars(0).DockedPosition = DockedPosition.Floating
		End If
        'Create DataColumns to be added.
		Dim dc_ProjectID As New DataColumn("ProjectID")
		Dim dc_ActID As New DataColumn("ActivityID")
		Dim dc_Description As New DataColumn("Description")
		Dim dc_TimeSpent As New DataColumn("TimeSpent")
		Dim dc_Status As New DataColumn("Status")
		Dim dc_FormHandle As New DataColumn("frmHandle")
		Dim dc_Memo As New DataColumn("Memo")
		Dim dc_EmpID As New DataColumn("EmployeeID")

		' All eight columns are strings, including TimeSpent, so the time is kept as the text
		' shown on the timer's panel rather than as a number.
		dc_ProjectID.DataType = System.Type.GetType("System.String")
		dc_ActID.DataType = System.Type.GetType("System.String")
		dc_Description.DataType = System.Type.GetType("System.String")
		dc_TimeSpent.DataType = System.Type.GetType("System.String")
		dc_Status.DataType = System.Type.GetType("System.String")
		dc_FormHandle.DataType = System.Type.GetType("System.String")
		dc_Memo.DataType = System.Type.GetType("System.String")
		dc_EmpID.DataType = System.Type.GetType("System.String")

		dt.Columns.Add(dc_ProjectID)
		dt.Columns.add(dc_ActID)
		dt.Columns.Add(dc_Description)
		dt.Columns.add(dc_TimeSpent)
		dt.Columns.add(dc_Status)
		dt.Columns.add(dc_FormHandle)
		dt.Columns.add(dc_Memo)
		dt.Columns.add(dc_EmpID)


		Dim dr As DataRow
		Dim frm As Form
		Dim ls_FormName As String

		' The grid is bound before rows are added, so each row added below appears in it directly.
		gridTimer.DataSource = dt
		Try
       
			' In the classic MDI layout the timers are searched among the main window's MDI
			' children; otherwise the application's Forms collection is searched. Every form named
			' FRMTIMER, in any letter case, gets one row that starts with Status OFF whatever the
			' timer's real state, until fp_UpdateRow sets a new status for that handle.
			If gb_NonMdi = False And gb_TabMdi = False Then
				For Each frm In frmMain.DefInstance.MdiChildren
					If frm.Name.ToUpper = "FRMTIMER" Then
						Dim lfrm_Timer As frmTimer = frm
						dr = dt.NewRow
						dr("ProjectID") = lfrm_Timer.cmbProj.Value & ""
						dr("ActivityID") = lfrm_Timer.cmbAC.Value & ""
						dr("EmployeeID") = lfrm_Timer.cmbEmp.Value & ""
						dr("Description") = lfrm_Timer.txtDesc.Text & ""
						dr("TimeSpent") = lfrm_Timer.pnlTime.Text & ""
						dr("Status") = "OFF"
						' The handle is the key that fp_BindCombo and fp_UpdateRow use to find
						' this row's timer form again.
						dr("frmHandle") = lfrm_Timer.fs_handle
						dr("Memo") = lfrm_Timer.txtMemo.Rtf & ""
						dt.Rows.Add(dr)
					End If
				Next
			Else
				For Each frm In Forms
					If frm.Name = ls_FormName Then
						Exit For
					End If
					If frm.Name.ToUpper = "FRMTIMER" Then
						Dim lfrm_Timer As frmTimer = frm
						dr = dt.NewRow
						dr("ProjectID") = lfrm_Timer.cmbProj.Value & ""
						dr("ActivityID") = lfrm_Timer.cmbAC.Value & ""
						dr("EmployeeID") = lfrm_Timer.cmbEmp.Value & ""
						dr("Description") = lfrm_Timer.txtDesc.Text & ""
						dr("TimeSpent") = lfrm_Timer.pnlTime.Text & ""
						dr("Status") = "OFF"
						dr("frmHandle") = lfrm_Timer.fs_handle
						dr("Memo") = lfrm_Timer.txtMemo.Rtf & ""
						dt.Rows.Add(dr)
					End If

				Next
			End If

			' Logging tools are off only when security is on and entry 1 of gi_TimerSec is zero;
			' with security off they stay enabled whatever the entry holds.
			If gi_TimerSec(1) = 0 And gb_SecurityOn Then
				TB.Tools("kLog").SharedProps.Enabled = False
				TB.Tools("kLogAll").SharedProps.Enabled = False
				TB.Tools("kLogSubmit").SharedProps.Enabled = False
			Else
				TB.Tools("kLog").SharedProps.Enabled = True
				TB.Tools("kLogAll").SharedProps.Enabled = True
				TB.Tools("kLogSubmit").SharedProps.Enabled = True
			End If
			gp_HideToolBarTools(TB, False)
			' Example: with 3 paid users the employee control is always skipped. With 10 paid
			' users it is used only when security is on and entry 8 of gi_TimerSec is 0; otherwise
			' it is skipped.
			If gvi_NumOfPaidUsers < 5 Then
				fb_SkipEmployeeControl = True
			ElseIf gi_TimerSec(8) = 0 And gb_SecurityOn Then
				fb_SkipEmployeeControl = False
			Else
				fb_SkipEmployeeControl = True
			End If
			fb_load = False
            TBSpell.Toolbars(0).Visible = False
			gp_GlobalMemoFontSettings(txtMemo, TBSpell)
			With gridTimer.DisplayLayout.Bands(0)
				' Each column is hidden or shown by its saved setting. EmployeeID's setting is
				' applied only when security is on and entry 3 of gi_TimerSec is nonzero;
				' otherwise that column keeps its current visibility.
				.Columns("Description").Hidden = gf_GetRegSetting("BQ2013", Me.Name, "Description", False)
				If gb_SecurityOn Then
					If gi_TimerSec(3) <> 0 Then
						.Columns("EmployeeID").Hidden = gf_GetRegSetting("BQ2013", Me.Name, "EmployeeID", False)
					End If
				End If
				.Columns("ProjectID").Hidden = gf_GetRegSetting("BQ2013", Me.Name, "ProjectID", False)
				.Columns("ActivityID").Hidden = gf_GetRegSetting("BQ2013", Me.Name, "ActivityID", False)
			End With
			' Any stored value other than empty or "0" turns on project selection by name, which
			' fp_BindCombo uses to show project names in cmbProject. Appending "" turns a Nothing
			' result into an empty string.
			Dim ls_Tmp As String = gf_GetRegistryPrefs("frmTimer", "PROJECT_SELECTION_BY_NAME") & ""
			If ls_Tmp <> "" AndAlso ls_Tmp <> "0" Then
				fb_ByProjectName = True
			Else
				fb_ByProjectName = False
			End If
			gp_GetPreferences(Name, Me.gridTimer, gridTimer.DisplayLayout.Bands(0).Columns.Count, False, False)
		Catch ex As Exception

		End Try
	End Sub

	Private Sub gridTimer_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTimer.AfterRowActivate
		txtDescription.Text = gridTimer.ActiveRow.Cells("Description").Value & ""
		' Memo text saved as RTF loads formatted; if the value is not valid RTF the assignment
		' throws and the raw value is shown as plain text instead.
		Try
			txtMemo.Rtf = gridTimer.ActiveRow.Cells("Memo").Value & ""
		Catch ex As Exception
			txtMemo.Text = gridTimer.ActiveRow.Cells("Memo").Value & ""
		End Try
		' A running row (ON) disables Start, but fp_BindCombo below overwrites both Start and Stop
		' with the timer form's own toolbar state when it finds the matching form.
		If gridTimer.ActiveRow.Cells("Status").Value = "ON" Then
			TB.Tools("kStart").SharedProps.Enabled = False
		Else
			TB.Tools("kStart").SharedProps.Enabled = True
		End If
		' Called with all flags False, so no drop-down is rebound; only the Start/Stop mirroring
		' runs.
		fp_BindCombo()
	End Sub
	


	''' <summary>
	''' Finds the timer form whose fs_handle equals the active row's frmHandle and copies its
	''' Start/Stop enablement. For each flag that is set, it shares that form's project, activity or
	''' employee list with the matching drop-down here. Only the first matching form is used. Any
	''' exception, including one raised when there is no active row, ends the search without a
	''' message.
	''' </summary>
	Private Sub fp_BindCombo(Optional ByRef ActOnly As Boolean = False, Optional ByRef PrjOnly As Boolean = False, Optional ByRef EmpOnly As Boolean = False)

		Dim frm As Form
		Dim ls_FormName As String
		
		Try
            If gb_NonMdi = False And gb_TabMdi = False Then
				For Each frm In frmMain.DefInstance.MdiChildren
					If frm.Name.ToUpper = "FRMTIMER" Then
						Dim lfrm_Timer As frmTimer = frm
						If lfrm_Timer.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
							TB.Tools("kStart").SharedProps.Enabled = lfrm_Timer.TB.Tools("kStart").SharedProps.Enabled
							TB.Tools("kStop").SharedProps.Enabled = lfrm_Timer.TB.Tools("kStop").SharedProps.Enabled
							If PrjOnly = True Then

								cmbProject.DataSource = lfrm_Timer.cmbProj.DataSource
								' With selection by name the combo shows ProjectName but still
								' yields ProjectID as its value, and the grid's ProjectID header
								' takes the first custom project label.
								If fb_ByProjectName Then
									cmbProject.DisplayMember = "ProjectName"
									cmbProject.ValueMember = "ProjectID"
									gridTimer.DisplayLayout.Bands(0).Columns("ProjectID").Header.Caption = gs_Project_CusLabels(0)
								End If
								gp_SetFirstRowStyle(cmbProject, 0, My.Resources.AddNewText)
							End If
							If ActOnly = True Then
								cmbActivity.DataSource = lfrm_Timer.cmbAC.DataSource
								gp_SetFirstRowStyle(cmbActivity, 0, My.Resources.AddNewText)
							End If
							If EmpOnly = True Then
								cmbemp.DataSource = lfrm_Timer.cmbEmp.DataSource
								gp_SetFirstRowStyle(cmbemp, 0, My.Resources.AddNewText)
								' When the timer form limits editing, the employee list is
								' filtered to rows whose EmployeeID equals gs_UserID, so only the
								' current user can be chosen.
								If lfrm_Timer.fb_DCAA_CMPT = True OrElse lfrm_Timer.fb_LimitEditingtoSelf = True Then
									cmbemp.DisplayLayout.Bands(0).ColumnFilters("EmployeeID").ClearFilterConditions()
									cmbemp.DisplayLayout.Bands(0).ColumnFilters("EmployeeID").FilterConditions.Add(FilterComparisionOperator.Equals, gs_UserID)
								End If
							End If
							Exit For
						End If
					End If
				Next
			Else
				For Each frm In Forms
					If frm.Name = ls_FormName Then
						Exit For
					End If
					If frm.Name.ToUpper = "FRMTIMER" Then
						Dim lfrm_Timer As frmTimer = frm
						If lfrm_Timer.fs_handle = gridTimer.ActiveRow.Cells("frmHandle").Value Then
							TB.Tools("kStart").SharedProps.Enabled = lfrm_Timer.TB.Tools("kStart").SharedProps.Enabled
							TB.Tools("kStop").SharedProps.Enabled = lfrm_Timer.TB.Tools("kStop").SharedProps.Enabled
							If PrjOnly = True Then
								cmbProject.DataSource = lfrm_Timer.cmbProj.DataSource
								If fb_ByProjectName Then
									cmbProject.DisplayMember = "ProjectName"
									cmbProject.ValueMember = "ProjectID"
									gridTimer.DisplayLayout.Bands(0).Columns("ProjectID").Header.Caption = gs_Project_CusLabels(0)
								End If
								gp_SetFirstRowStyle(cmbProject, 0, My.Resources.AddNewText)
							End If
							If ActOnly = True Then
								cmbActivity.DataSource = lfrm_Timer.cmbAC.DataSource
								gp_SetFirstRowStyle(cmbActivity, 0, My.Resources.AddNewText)
							End If
							If EmpOnly = True Then

								cmbemp.DataSource = lfrm_Timer.cmbEmp.DataSource
								gp_SetFirstRowStyle(cmbemp, 0, My.Resources.AddNewText)
								If lfrm_Timer.fb_DCAA_CMPT = True OrElse lfrm_Timer.fb_LimitEditingtoSelf = True Then
									cmbemp.DisplayLayout.Bands(0).ColumnFilters("EmployeeID").ClearFilterConditions()
									cmbemp.DisplayLayout.Bands(0).ColumnFilters("EmployeeID").FilterConditions.Add(FilterComparisionOperator.Equals, gs_UserID)
								End If

							End If
							Exit For
						End If
					End If

				Next
			End If
		Catch ex As Exception

		End Try


	End Sub

	
	''' <summary>
	''' Updates the row whose frmHandle equals pfrmHandle, or deletes it when pStatus is "C". When
	''' no row matches, the table is left unchanged, though pending messages are still processed at
	''' the end.
	''' </summary>
	Friend Sub fp_UpdateRow(ByVal pProjectid As String, ByVal pActivityID As String, ByVal pDescription As String, ByVal pTime As String, ByVal pStatus As String, ByVal pfrmHandle As String, ByVal pMemo As String, Optional ByVal pbCalledFromPnlTime As Boolean = False, Optional ByVal pEmpID As String = "", Optional ByVal lb_Start As Boolean = True, Optional ByVal lb_Stop As Boolean = True)
		Dim lcol_Row As DataRow()
		' Only the first matching row is edited or deleted.
		lcol_Row = dt.Select("frmHandle = '" & pfrmHandle & "'")
		If lcol_Row.Length > 0 Then
			
			If pStatus = "C" Then
				lcol_Row(0).Delete()
			Else
				' BeginEdit and EndEdit group the field changes so the bound row is committed
				' once.
				lcol_Row(0).BeginEdit()
				lcol_Row(0)("Status") = pStatus
				lcol_Row(0)("TimeSpent") = pTime
				lcol_Row(0)("frmHandle") = pfrmHandle
				' Start and Stop follow lb_Start and lb_Stop only when the updated row is the one
				' the user has active, so other timers' updates leave the visible buttons alone.
				If gridTimer.ActiveRow IsNot Nothing Then
					If gridTimer.ActiveRow.Cells("frmHandle").Value = pfrmHandle Then
						TB.Tools("kStart").SharedProps.Enabled = lb_Start
						TB.Tools("kStop").SharedProps.Enabled = lb_Stop
                      
					End If
				End If

				' Calls from the timer's time panel update only Status and TimeSpent. Example: a
				' call with pbCalledFromPnlTime True leaves project, activity, description, memo
				' and employee unchanged. Every other call overwrites all of them, and EmployeeID
				' becomes empty when pEmpID is omitted.
				If pbCalledFromPnlTime = False Then
					lcol_Row(0)("ProjectID") = pProjectid
					lcol_Row(0)("ActivityID") = pActivityID
					lcol_Row(0)("Description") = pDescription
					lcol_Row(0)("Memo") = pMemo
					If gridTimer.ActiveRow IsNot Nothing Then
						If gridTimer.ActiveRow.Cells("frmHandle").Value = pfrmHandle Then
							txtDescription.Text = pDescription
							Try
								txtMemo.Rtf = pMemo
							Catch ex As Exception
								txtMemo.Text = pMemo
							End Try
						End If
					End If
					lcol_Row(0)("EmployeeID") = pEmpID
				End If
				lcol_Row(0).EndEdit()
			End If
			gridTimer.Refresh()
			' The TimeSpent summary is refreshed explicitly only when the grid has at most one
			' row.
			If gridTimer.Rows.Count <= 1 Then
				gridTimer.DisplayLayout.Bands(0).Summaries("TimeSpent").Refresh()
			End If
		End If
		' DoEvents lets pending paint and input messages run, so the grid shows the new values
		' right away.
		Application.DoEvents()
	 
	End Sub

	''' <summary>
	''' Runs each time the project list closes, whether or not a different project was picked.
	''' </summary>
	Private Sub cmbProject_AfterCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DropDownEventArgs) Handles cmbProject.AfterCloseUp
		fp_FillProjectOrActivity("ProjectID", "")

	End Sub
 
End Class
