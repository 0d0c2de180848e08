' Handles report printing and the keyboard and row behaviour of the allocation grid and combos,
' sharing controls and global state with the form's other parts. The print routine either asks
' frmSelectReport for a choice, reads it back from the global gs_SelectedRptPath, builds a report
' file name and a record-selection formula for the chosen employee or project, and passes them to
' gp_PrintReport, or previews the Gantt view in an Infragistics print preview dialog. The grid
' handlers derive Duration from StartDate and EndDate, step date cells with +, - and *, complete a
' missing year on Tab, and open dropdowns on ID columns. The copy link enables the paste links
' only for a selection of one to fifty rows.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.PowerPacks
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGanttView
Partial Public Class frmAllocate
	Inherits System.Windows.Forms.Form

#Region "Form Designer"
#End Region

	''' <summary>
	''' The IsGroup column is shown as a picture: value 0 maps to no image and -1 (the VB value of
	''' True) to the Group image. The Exists check means the value list is built only once per
	''' layout. Errors here are swallowed so that the layout and colour calls below still run.
	''' </summary>
	Friend Sub cmbItemIDForGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbItemIDForGrid.InitializeLayout
		Dim valueListItem As Infragistics.Win.ValueListItem
		Dim valueListIsGroup As Infragistics.Win.ValueList
		Try
			e.Layout.Bands(0).Columns("IsGroup").Header.Caption = "Group"
			e.Layout.Bands(0).Columns("IsGroup").Width = "40"
			'Value List to show the Group Symbol
			If Not e.Layout.ValueLists.Exists("IsGroup") Then
				valueListIsGroup = e.Layout.ValueLists.Add("IsGroup")
				valueListIsGroup.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture
				valueListItem = valueListIsGroup.ValueListItems.Add(0)
				valueListItem.Appearance.Image = Nothing
				valueListItem.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
				valueListItem = valueListIsGroup.ValueListItems.Add(-1)
				valueListItem.Appearance.Image = My.Resources.Group
				valueListItem.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
				e.Layout.Bands(0).Columns("IsGroup").ValueList = valueListIsGroup
			End If
		Catch ex As Exception
		End Try

		'Reset the IsGroup Column Settings and ensure that this Column is not dimmed
		mdlGProc.gp_SetGridlayout(e, False)

		Call mdlGProc.gp_SetColorScheme(sender, False, False, True, True, 10, 0)

	End Sub
	Private Sub chkShowVendors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowVendors.Click
		' In Employee view, unchecking clears a selected row whose isSub cell is -1 before the
		' combo is refilled, so that row is not left selected. In any other view only the grid
		' combos are refilled, and the second argument is then False.
		If cmbViewBy.Value = gs_Employee_CusLabels(0) Then
			'If Unchecking

			If chkShowVendors.Checked = False Then
				'If Unselecting a Vendor from the list
				If Not cmbEmpPrj.SelectedRow Is Nothing Then
					If cmbEmpPrj.SelectedRow.Cells("isSub").Value = -1 Then
						cmbEmpPrj.Value = Nothing
					End If
				End If
			End If

			Call fp_FillEmpPrjCombo(True)
		Else
			fp_fillGridCombos(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0), False)
		End If
	End Sub

	Private Sub cmbEmpPrj_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEmpPrj.Validated
		' Typed text that matches no combo row is dropped when the control is left, so later code
		' reading cmbEmpPrj.Value sees either a listed value or Nothing.
		If cmbEmpPrj.SelectedRow Is Nothing Then
			cmbEmpPrj.Value = Nothing
		End If
	End Sub

	''' <summary>
	''' Pass True to preview the Gantt chart directly and skip report selection. The Finally block
	''' resets the cursor on every exit, including the Exit Sub paths.
	''' </summary>
	Private Sub cmdPrint_Click(Optional ByVal pPrintGanttView As Boolean = False)
		Dim tmpForm As frmSelectReport
		Dim SelectiaRptName As String
		Dim SelectiaRecFor As String
		Dim lParamFields(1) As String
		Dim lParamValues(1) As String
		Dim lTitle As String

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		Try
			If Not pPrintGanttView Then
				If Me.cmbViewBy.Value = gs_Project_CusLabels(0) Then
					SelectiaRptName = "\Project\Project Allocation Units Summary.rpt"
					' Under Option Strict Off an empty combo value compares equal to "", so no
					' selection means no filter. Single quotes are doubled to keep the formula
					' literal closed: a value A'B becomes {EmployeeProjectData.ProjectID}='A''B'.
					If cmbEmpPrj.Value <> "" Then
						SelectiaRecFor = "{EmployeeProjectData.ProjectID}='" & Replace(CStr(cmbEmpPrj.Value), "'", "''") & "'"
					End If
				Else
					SelectiaRptName = "\Employee\Employee Allocation Units Summary.rpt"
					If cmbEmpPrj.Value <> "" Then
						SelectiaRecFor = "{EmployeeProjectData.EmployeeID}='" & Replace(CStr(cmbEmpPrj.Value), "'", "''") & "'"
					End If
				End If

				' The dialog reports its choice only through gs_SelectedRptPath. An empty result
				' ends the routine without printing.
				tmpForm = New frmSelectReport
				With tmpForm
					.fs_CallingForm = "FRMALLOCATE"
					.fs_Flag = SelectiaRptName
					.ShowDialog()
					.Dispose()
				End With
				tmpForm = Nothing


				If gs_SelectedRptPath = "" Then
					Exit Sub
				End If

				' Both calendar choices swap the summary .rpt for a .rpl file and pass two quoted
				' parameters. For example, an interval text of Month becomes the value "MONTH"
				' with its quotes. On the calendar tab, cmbViewByCal picks the file and no filter
				' is applied. On other tabs, cmbViewBy picks it with the same ID filter as the
				' summary reports.
				If gs_SelectedRptPath = "AllocationCalendar" Then
					lParamFields(0) = "Calender_StartDate"
					lParamValues(0) = """" & cmbDate.Value.ToString & """"

					lParamFields(1) = "MonthWeekSelector"
					lParamValues(1) = """" & Me.cmbInterval.Text.ToUpper & """"

					If Me.UltraTabControl1.ActiveTab.Key = "kCalView" Then
						' The branch order matters: any value matching none of the first three
						' labels falls through to the employee amount report.
						If Me.cmbViewByCal.Value = gs_Project_CusLabels(0) & ", Hours" Then
							SelectiaRptName = "\Project\Project Allocation Calendar.rpl"
							SelectiaRecFor = ""
						ElseIf Me.cmbViewByCal.Value = gs_Project_CusLabels(0) & ", Amounts" Then
							SelectiaRptName = "\Project\Project Allocation Calendar - Amount.rpl"
							SelectiaRecFor = ""
						ElseIf Me.cmbViewByCal.Value = gs_Employee_CusLabels(0) & ", Hours" Then
							SelectiaRptName = "\Employee\Employee Allocation Calendar.rpl"
							SelectiaRecFor = ""
						Else
							SelectiaRptName = "\Employee\Employee Allocation Calendar - Amount.rpl"
							SelectiaRecFor = ""
						End If
					Else
						If Me.cmbViewBy.Value = gs_Project_CusLabels(0) Then
							SelectiaRptName = "\Project\Project Allocation Calendar.rpl"
							If Me.cmbEmpPrj.Value <> "" Then
								SelectiaRecFor = "{EmployeeProjectData.ProjectID}='" & Replace(CStr(Me.cmbEmpPrj.Value), "'", "''") & "'"
							End If
						Else
							SelectiaRptName = "\Employee\Employee Allocation Calendar.rpl"
							If Me.cmbEmpPrj.Value <> "" Then
								SelectiaRecFor = "{EmployeeProjectData.EmployeeID}='" & Replace(CStr(Me.cmbEmpPrj.Value), "'", "''") & "'"
							End If
						End If
					End If  '-- Active Tab Condition 
				End If

				' The same pattern as the calendar block, except that the fallback branch here
				' picks the employee hours file rather than the amount file.
				If gs_SelectedRptPath = "AllocationCalSummarized" Then
					lParamFields(0) = "Calender_StartDate"
					lParamValues(0) = """" & cmbDate.Value.ToString & """"

					lParamFields(1) = "MonthWeekSelector"
					lParamValues(1) = """" & Me.cmbInterval.Text.ToUpper & """"

					If Me.UltraTabControl1.ActiveTab.Key = "kCalView" Then
						If Me.cmbViewByCal.Value = gs_Project_CusLabels(0) & ", Hours" Then
							SelectiaRptName = "\Project\Project Allocation Calendar Summarized.rpl"
							SelectiaRecFor = ""
						ElseIf Me.cmbViewByCal.Value = gs_Project_CusLabels(0) & ", Amounts" Then
							SelectiaRptName = "\Project\Project Allocation Calendar Summarized - Amount.rpl"
							SelectiaRecFor = ""
						ElseIf Me.cmbViewByCal.Value = gs_Employee_CusLabels(0) & ", Amounts" Then
							SelectiaRptName = "\Employee\Employee Allocation Calendar Summarized - Amount.rpl"
							SelectiaRecFor = ""
						Else
							SelectiaRptName = "\Employee\Employee Allocation Calendar Summarized.rpl"
							SelectiaRecFor = ""
						End If
					Else
						If Me.cmbViewBy.Value = gs_Project_CusLabels(0) Then
							SelectiaRptName = "\Project\Project Allocation Calendar Summarized.rpl"
							If Me.cmbEmpPrj.Value <> "" Then
								SelectiaRecFor = "{EmployeeProjectData.ProjectID}='" & Replace(CStr(Me.cmbEmpPrj.Value), "'", "''") & "'"
							End If
						Else
							SelectiaRptName = "\Employee\Employee Allocation Calendar Summarized.rpl"
							If Me.cmbEmpPrj.Value <> "" Then
								SelectiaRecFor = "{EmployeeProjectData.EmployeeID}='" & Replace(CStr(Me.cmbEmpPrj.Value), "'", "''") & "'"
							End If
						End If
					End If  '-- Active Tab Condition 
				End If
			Else
				' Setting the global routes the shared test below to the Gantt branch. It also
				' overwrites whatever report path the dialog last left there.
				gs_SelectedRptPath = "PrintGantt"
			End If

			If gs_SelectedRptPath <> "PrintGantt" Then
				' For any choice other than the two calendar values, SelectiaRptName is still the
				' summary .rpt chosen at the top, and the parameter arrays hold empty strings.
				gp_PrintReport("PV", SelectiaRptName, SelectiaRecFor, 2, lParamFields, lParamValues, "", True, "", False, Nothing, False, False, "", Nothing, "")
			Else
				' The preview needs an installed printer, so with none the user is told and
				' nothing opens.
				If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
					MessageBox.Show("No printers are installed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Exit Sub
				End If

				Me.printGanttChart.GanttView = gvGANTT
				'--- Set the legend
				Me.printGanttChart.LegendSettings.ShowLegend = ShowLegend.Default

				'--- Preview section
				PrintPreviewDlg = New Infragistics.Win.Printing.UltraPrintPreviewDialog
				PrintPreviewDlg.Document = Me.printGanttChart

				' Title and header errors are swallowed so the preview still opens, only without
				' header text.
				Try
					lTitle = "Allocation schedule for "
					If cmbViewBy.Text = gs_Employee_CusLabels(0) Then
						If Not cmbEmpPrj.SelectedRow Is Nothing Then
							' For example, Name A, EmpLName B and combo text 7 make the title end
							' in "A B (7)". Without a selected row, only the combo text is
							' appended.
							lTitle += cmbEmpPrj.SelectedRow.Cells("Name").Value & " " & cmbEmpPrj.SelectedRow.Cells("EmpLName").Value & " (" & cmbEmpPrj.Text & ")"
						Else
							lTitle += cmbEmpPrj.Text
						End If
					Else
						If Not cmbEmpPrj.SelectedRow Is Nothing Then
							lTitle += cmbEmpPrj.SelectedRow.Cells("Name").Value & " (" & cmbEmpPrj.Text & ")"
						Else
							lTitle += cmbEmpPrj.Text
						End If
					End If
					Me.printGanttChart.Page.Document.Header.TextLeft = lTitle
					Me.printGanttChart.Page.Document.Header.TextRight = "Printed On: " & FormatDateTime(Now(), DateFormat.GeneralDate)
					' The tokens are replaced by the print document with the current page number
					' and the page count when each page is rendered.
					Me.printGanttChart.Page.Document.Footer.TextRight = "Page " & Infragistics.Win.Printing.UltraPrintDocument.PageNumberToken & " of " & Infragistics.Win.Printing.UltraPrintDocument.TotalPagesToken
				Catch ex As Exception
				End Try

				PrintPreviewDlg.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007

				PrintPreviewDlg.StatusBarVisible = False
				PrintPreviewDlg.ThumbnailAreaVisible = False
				PrintPreviewDlg.Document.DefaultPageSettings.Margins.Left = 10
				PrintPreviewDlg.Document.DefaultPageSettings.Margins.Right = 10
				PrintPreviewDlg.Document.DefaultPageSettings.Margins.Top = 10
				PrintPreviewDlg.Document.DefaultPageSettings.Margins.Bottom = 10

				PrintPreviewDlg.ToolbarsManager.Toolbars("MenuBar").IsMainMenuBar = False
				PrintPreviewDlg.ToolbarsManager.Toolbars("View").Visible = False

				' Four columns are printed on every page so the row context stays readable across
				' wide charts.
				Me.printGanttChart.PrintXColumnsOnEveryPage = 4

				' The main form's printer settings are reused only when they are valid; otherwise
				' the document keeps its own defaults.
				If frmMain.DefInstance.VelroVioPrinter.PrinterSettings.IsValid Then
					printGanttChart.PrinterSettings = frmMain.DefInstance.VelroVioPrinter.PrinterSettings
				End If
				PrintPreviewDlg.Document.DefaultPageSettings.Landscape = True
				' The preview copies the main window's bounds only when that window is in Normal
				' state. When it is maximized or minimized, a fixed 1000 by 750 rectangle at (25,
				' 18) is used. Show is modeless, so the routine returns while the preview stays
				' open.
				If frmMain.DefInstance.WindowState = FormWindowState.Normal Then
					PrintPreviewDlg.Bounds = frmMain.DefInstance.Bounds
				Else
					PrintPreviewDlg.Bounds = New Rectangle(25, 18, 1000, 750)
				End If
				PrintPreviewDlg.Show(Me)
			End If

			Exit Sub

		Catch ex As Exception
			gp_ExceptionHandler(ex, False, False)
		Finally
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		End Try
	End Sub

	Private Sub gridEmployeeProjectData_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gridEmployeeProjectData.InitializeRow
		' With more than one row, the handler checks the row just before the last one. If that
		' row's LINEID is blank, the pending edits of the row being initialized are cancelled.
		' Appending "" turns a null cell text into an empty string for Trim.
		If Me.gridEmployeeProjectData.Rows.Count > 1 Then
			If Trim(sender.Rows(sender.GetRow(ChildRow.Last).Index - 1).Cells("LINEID").Text & "") = "" Then
				e.Row.CancelUpdate()
			End If
		End If

		' Duration is set only on first initialization and counts both ends: StartDate on the 1st
		' and EndDate on the 3rd give DateDiff 2 + 1 = 3. If either date is DBNull, the cell is
		' left as it is.
		If Not e.ReInitialize Then
			If Not (IsDBNull(e.Row.Cells("StartDate").Value) Or IsDBNull(e.Row.Cells("EndDate").Value)) Then
				e.Row.Cells("Duration").Value = DateDiff(DateInterval.Day, e.Row.Cells("StartDate").Value, e.Row.Cells("EndDate").Value) + 1
			End If
		End If
	End Sub

	Private Sub cmbEmpPrj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbEmpPrj.KeyDown
		gp_ddkeyup(e, sender, True)

	End Sub

	Private Sub gridEmployeeProjectData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridEmployeeProjectData.KeyDown
		Try
			' Only Ctrl+M with no other modifier opens the memo box and puts the caret after the
			' existing text. Exit Sub keeps the key away from grid navigation.
			If e.KeyCode = Keys.M AndAlso e.Modifiers = Keys.Control Then
				If Not grpExpMemoBox.Expanded Then
					grpExpMemoBox.Expanded = True
				End If
				e.Handled = True
				txtMemo.Focus()
				txtMemo.SelectionStart = txtMemo.Text.Length
				Exit Sub
			End If

			If Not Me.gridEmployeeProjectData.ActiveCell Is Nothing Then
				Select Case Me.gridEmployeeProjectData.ActiveCell.Column.Key.ToUpper
					' Column keys are compared in upper case. Any key on these columns opens the
					' list before gp_GridNavigation sees the key. Errors in this handler are
					' ignored.
					Case "ID", "PROJECTID", "EMPLOYEEID"
						If Not Me.gridEmployeeProjectData.ActiveCell.DroppedDown Then
							Me.gridEmployeeProjectData.ActiveCell.DroppedDown = True
						End If
				End Select
			End If

			gp_GridNavigation(sender, e)

			Exit Sub
		Catch ex As Exception
		End Try
	End Sub
	Private Sub gridEmployeeProjectData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles gridEmployeeProjectData.KeyPress
		Dim sDate As String = ""
		' Now.Date is stored as text in the current culture's short date form, so it can serve as
		' a fallback value for sDate.
		Dim sToday As String = Now.Date
		If Not Me.gridEmployeeProjectData.ActiveCell Is Nothing Then
			Select Case Me.gridEmployeeProjectData.ActiveCell.Column.Key
				Case "StartDate", "EndDate"
					sDate = gridEmployeeProjectData.ActiveRow.Cells(Me.gridEmployeeProjectData.ActiveCell.Column.Key).Text & ""

					If Asc(e.KeyChar) = System.Windows.Forms.Keys.Tab Then
						' A masked entry whose day and month parts are numeric but whose year
						' still shows ____ gets the current year appended. Events are switched off
						' while the cell is written so no grid handlers run, and a Tab is then
						' sent to move on.
						If (IsNumeric(Mid(sDate, 1, 2)) And IsNumeric(Mid(sDate, 4, 2)) And Mid(sDate, 7, 4) = "____") Then
							sDate = Mid(sDate, 1, 6) & Year(sToday)

							If IsDate(sDate) Then
								Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = False
								Me.gridEmployeeProjectData.ActiveRow.Cells(Me.gridEmployeeProjectData.ActiveCell.Column.Key).Value = CDate(sDate)
								Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = True
								System.Windows.Forms.SendKeys.Send("{TAB}")
							End If
						End If
					End If

					' An empty or invalid cell makes the +, - and * keys start from today.
					If sDate = "" Or IsDate(sDate) = False Then sDate = sToday

					'Increment and Decement function for DATES
					Select Case Asc(e.KeyChar)
						' Key 45 (-) and 42 (*) step the date back one day and 43 (+) forward, so
						' a cell showing the 10th becomes the 9th or the 11th. e.Handled stops the
						' character from being typed into the cell, and events stay off during the
						' write as above.
						Case 45, 42
							If Me.gridEmployeeProjectData.ActiveCell.Column.Key = Me.gridEmployeeProjectData.ActiveCell.Column.Key Or Asc(e.KeyChar) = 42 Then
								e.Handled = True
								sDate = CStr(DateAdd("d", -1, DateValue(sDate)))
								Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = False
								Me.gridEmployeeProjectData.ActiveRow.Cells(Me.gridEmployeeProjectData.ActiveCell.Column.Key).Value = CDate(sDate)
								Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = True
							End If
						Case 43
							e.Handled = True
							sDate = CStr(DateAdd("d", 1, DateValue(sDate)))
							Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = False
							Me.gridEmployeeProjectData.ActiveRow.Cells(Me.gridEmployeeProjectData.ActiveCell.Column.Key).Value = CDate(sDate)
							Me.gridEmployeeProjectData.EventManager.AllEventsEnabled = True
					End Select
			End Select
		End If
	End Sub
	Private Sub lnkCopy_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopy.LinkClicked
		' Both paste links are disabled first and re-enabled only for one to fifty selected rows.
		' For example, 51 selected rows show the warning and leave both links disabled.
		Me.lnkPaste.Enabled = False
		Me.lnkPasteSpecial.Enabled = False

		If Me.gridEmployeeProjectData.Selected.Rows.Count < 1 Then
			MessageBox.Show("No entry has been selected to copy", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		ElseIf Me.gridEmployeeProjectData.Selected.Rows.Count > 50 Then
			MessageBox.Show("You cannot copy more than 50 entries", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		Else
			Me.lnkPaste.Enabled = True
			Me.lnkPasteSpecial.Enabled = True
		End If
	End Sub
End Class
