' Drives a role-based navigator form whose picture tiles open navigators or main-menu commands and
' whose link labels run reports, processes or a time and expense submit and review flow. Each tile
' click passes that tile's stored name to fp_ShowForm. fp_ShowForm either hands the name to the
' main form's navigator loader or finds the matching toolbar tool and calls a main-form menu
' handler as if the tool had been clicked. Link clicks branch on UseRole, which the constructor
' sets. Hover handlers swap tile images between normal and glow versions, using each tile's Tag (0
' or 1) and fb_GlowOn as shared state. Option Strict Off is what lets handlers read sender.tag
' late-bound.
Option Strict Off
Option Explicit On
Imports System.Threading
Partial Public Class frmNavRole
	 Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Folder for the tile and banner images; every image path in this file is this value with a
	''' file name appended, such as "\NavBanner.png".
	''' </summary>
	Dim fs_LoadPath As String = AppPath & "\Misc\Navigator"
	
	''' <summary>
	''' Starts True for a new instance; while it stays True the hover handlers skip their DoEvents
	''' calls.
	''' </summary>
	Dim fb_FormLoading As Boolean = True
	''' <summary>
	''' Created with the instance but started only at the end of the constructor, so fp_fillData
	''' runs off the UI thread.
	''' </summary>
	Dim t_FillTreeNode As New System.Threading.Thread(AddressOf fp_fillData)
	
	''' <summary>
	''' Opens whatever a tile names. pRole reaches only fp_LoadNavigator, for the navigator names;
	''' the other branches ignore it.
	''' </summary>
	Private Sub fp_ShowForm(ByVal mnuItem As String, Optional ByVal pRole As String = "Default")
		' The wait cursor and suspended layout cover the whole dispatch and are undone at the end
		' of the method.
		Cursor.Current = Cursors.WaitCursor
		Me.SuspendLayout()
		Select Case mnuItem
			Case "Tutorial"
				gp_ShowHelp(61, Me)
			Case "frmNavCompany", "frmNavBM", "frmNavTE", "frmNavBilling" _
				, "frmNavRole"
				frmMain.DefInstance.fp_LoadNavigator(mnuItem, pRole)
			Case Else
                With frmMain.DefInstance
                    ' The tile name doubles as the toolbar tool key; when the lookup gives
                    ' Nothing, no handler is called.
                    Dim tool As Infragistics.Win.UltraWinToolbars.ToolBase = .MainMenu.Tools.Item(mnuItem)
                    If tool IsNot Nothing Then
                        ' Keys are grouped by the main-form handler that serves them, and any key
                        ' not listed falls to mnuView. For example, "kWriteChecks" goes to
                        ' mnuAccounting, while an unlisted key such as "mnuSomething" goes to
                        ' mnuView.
                        Select Case mnuItem
                            Case "mnuProjectsReview"
                                ' A ToolClickEventArgs built on the found tool lets the handler
                                ' run as though the user had clicked that menu item.
                                .mnuProjects(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                            Case "mnuSheetView", "mnuCalendarView", "mnuViewTimer", "mnuProjectsExpense", "kSimpleTC"
                                .mnuTimeExp(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                            Case "mnuBillingInvoiceReview", "mnuBillingReview", "mnuBillingManInv", "mnuBillingApply", "mnuRetainerH"
                                .mnuBilling(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                            Case "mnuMoreReports"
                                .mnuReports(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                            Case "kChartOfAccount", "kVendorBills", "kPayVendorBills", "kMakeDeposits", "kWriteChecks", "kOtherRegisters"
                                .mnuAccounting(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                            Case Else
                                .mnuView(.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(tool, Nothing))
                        End Select
                    End If
                End With
		End Select
		Me.ResumeLayout()
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Opens the time card or expense log with a fixed query for the current user, filters its grid
	''' by ApprovalStatus, and shows the form only when rows remain. For the two Submit options it
	''' then selects all rows and submits them. Any SubmitType not listed in either Case does
	''' nothing.
	''' </summary>
	Private Sub fp_SubmitApprove(ByVal SubmitType As String)
		Try
			Select Case SubmitType
				Case "Submit Time", "View Approved Time", "View Un-Approved Time"
					
					' MdiParent and auto-refresh are set only when the form is first loaded, so an
					' already open time card keeps its current auto-refresh state.
					If Not frmMain.DefInstance.IsLoaded("frmTimeCard", False) Then
						With frmTimeCard.DefInstance
                            .MdiParent = frmMain.DefInstance
                            DirectCast(.TB.Tools.Item("kAutoRefresh"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
						End With
					End If
					
					' Lets the newly created form process pending messages before its controls are
					' filled in below.
					System.Windows.Forms.Application.DoEvents()
					
					With frmTimeCard.DefInstance
                        ' The query shown is the first employee custom label, a Custom timeframe,
                        ' and dates from three months back through today. DateAdd clamps the day,
                        ' so a 31st in the current month maps to the last day of a shorter month.
                        .cmbViewBy.Text = gs_Employee_CusLabels(0)
                        .cmbTimeFrame.Text = "Custom"
                        .dateFrom.Text = FormatDateTime(DateAdd(Microsoft.VisualBasic.DateInterval.Month, -3, Date.Today), DateFormat.ShortDate)
                        .dateTo.Text = FormatDateTime(Date.Today, DateFormat.ShortDate)

                        .dateTo.Visible = True

                        ' Value and Text are both set to the current user ID so the combo both
                        ' selects and displays it.
                        .cmbEmp.Value = gs_UserID
                        .cmbEmp.Text = gs_UserID

                        Try
                            ' The refresh runs before the status filter is added, so
                            ' FilteredInRowCount below counts loaded rows that pass the filter.
                            .cmdRefresh_Click()
                            Select Case SubmitType
                                Case "Submit Time"
                                    ' Two conditions joined with Or: rows whose ApprovalStatus
                                    ' equals "0", or that match the empty special operand, both
                                    ' pass.
                                    .gridTE.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "0")
                                    .gridTE.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, CType(Nothing, Infragistics.Win.UltraWinGrid.SpecialFilterOperand))
                                    .gridTE.Rows.ColumnFilters("ApprovalStatus").LogicalOperator = Infragistics.Win.UltraWinGrid.FilterLogicalOperator.Or

                                Case "View Approved Time"
                                    .gridTE.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "2")
                                Case "View Un-Approved Time"
                                    .gridTE.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "4")
                            End Select

                            ' When no row passes, the form is closed and disposed rather than left
                            ' hidden, and the user is told why.
                            If .gridTE.Rows.FilteredInRowCount > 0 Then
                                .Show()
                                .BringToFront()
                            Else
                                .Close()
                                .Dispose()

                                MsgBox("No time records are available for the selected option.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                            End If
                        Catch excp As Exception
                            'Form Close error...
                            MessageBox.Show(excp.Message)
                        End Try

                        ' Submitting happens only for "Submit Time" and only when rows pass the
                        ' filter. Any exception here, or in the block above, is shown as a bare
                        ' message. The outer Catch sees only errors raised outside these blocks.
                        Try
                            If SubmitType = "Submit Time" Then
                                If .gridTE.Rows.FilteredInRowCount > 0 Then
                                    .cmdSelAll_Click()

                                    System.Windows.Forms.Application.DoEvents()

                                    .cmdSubmit_Click()
                                End If
                            End If
                        Catch excp As Exception
                            'Form Close error...
                            MessageBox.Show(excp.Message)
                        End Try
                    End With

				' Same flow as the time branch, against frmExpLog and its gridEl, preceded by a
				' permission check.
				Case "Submit Expense", "View Approved Expense", "View Un-Approved Expense"
					' Access is refused when security is on and any one of the three permission
					' entries is 0. And/Or do not short-circuit, so all three entries are read.
					' For example, gi_MainSec(10)=0 alone is enough to show the message and leave.
					If gb_SecurityOn And (gi_ExpLogSec(0) = 0 Or gi_ExpLogSec(31) = 0 Or gi_MainSec(10) = 0) Then
						System.Windows.Forms.MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    If Not frmMain.DefInstance.IsLoaded("frmExpLog", False) Then
                        With frmExpLog.DefInstance
                            .MdiParent = frmMain.DefInstance
                            DirectCast(.TB.Tools.Item("kAutoRefresh"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                        End With
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    With frmExpLog.DefInstance
                        .cmbViewBy.Text = gs_Employee_CusLabels(0)
                        .cmbEmp.Text = gs_UserID
                        .cmbEmp.Value = gs_UserID

                        ' The expense log's timeframe combo is cmbTimeFrame1, not cmbTimeFrame as
                        ' on the time card.
                        .cmbTimeFrame1.Text = "Custom"

                        .dateFrom.Text = FormatDateTime(DateAdd(Microsoft.VisualBasic.DateInterval.Month, -3, Date.Today), DateFormat.ShortDate)
                        .dateTo.Text = FormatDateTime(Date.Today, DateFormat.ShortDate)

                        .dateTo.Visible = True

                        Try
                            .cmdRefresh_Click()
                            Select Case SubmitType
                                Case "Submit Expense"
                                    ' Same filter as for time: ApprovalStatus "0" or the empty
                                    ' operand, joined with Or.
                                    .gridEl.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "0")
                                    .gridEl.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, CType(Nothing, Infragistics.Win.UltraWinGrid.SpecialFilterOperand))
                                    .gridEl.Rows.ColumnFilters("ApprovalStatus").LogicalOperator = Infragistics.Win.UltraWinGrid.FilterLogicalOperator.Or

                                Case "View Approved Expense"
                                    .gridEl.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "2")
                                Case "View Un-Approved Expense"
                                    .gridEl.Rows.ColumnFilters("ApprovalStatus").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "4")
                            End Select

                            ' Shows the log only when filtered rows remain; otherwise it is
                            ' closed, disposed and a message is shown.
                            If .gridEl.Rows.FilteredInRowCount > 0 Then
                                .Show()
                                .BringToFront()
                            Else
                                .Close()
                                .Dispose()

                                MsgBox("No expense records are available for the selected option.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                            End If
                        Catch excp As Exception
                            'Form Close error...
                            MessageBox.Show(excp.Message)
                        End Try

                        ' Mirrors the time submit step: only "Submit Expense" with at least one
                        ' filtered row selects all, yields, then submits.
                        Try
                            If SubmitType = "Submit Expense" Then
                                If .gridEl.Rows.FilteredInRowCount > 0 Then
                                    .cmdSelAll_Click()

                                    System.Windows.Forms.Application.DoEvents()

                                    .cmdSubmit_Click()
                                End If
                            End If
                        Catch excp As Exception
                            'Form Close error...
                            MessageBox.Show(excp.Message)
                        End Try
                    End With
            End Select
        Catch excp As Exception
            ' Reached only by errors outside the inner Try blocks, such as the DoEvents calls or
            ' setting the query fields.
            MessageBox.Show(excp.Message)
        End Try
	End Sub
	
	''' <summary>
	''' Only lnk1 to lnk6 are wired to clicks here. The link's Tag is the argument, and its meaning
	''' depends on the role.
	''' </summary>
	Private Sub lnk1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk1.LinkClicked, lnk2.LinkClicked, lnk3.LinkClicked, lnk4.LinkClicked, lnk5.LinkClicked, lnk6.LinkClicked

		' The Time and Expense role needs Tags matching one of the six SubmitType strings in
		' fp_SubmitApprove. Any role not listed runs the Tag through gp_RunProcess.
		Select Case UseRole
			Case "Principal", "Billing", "Accounting"
				fp_ShowReport(sender.tag)
				
			Case "Time and Expense"
				fp_SubmitApprove(sender.tag)
				
			Case Else
				gp_RunProcess(sender.tag)
				
		End Select
	End Sub
	
	Private Sub Img1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img1.Click
		fp_ShowForm(fs_Img1_Tag)
	End Sub
	
	Private Sub Img2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img2.Click
		fp_ShowForm(fs_Img2_Tag)
	End Sub
	
	Private Sub Img3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img3.Click
		fp_ShowForm(fs_Img3_Tag)
	End Sub
	
	Private Sub Img4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img4.Click
		fp_ShowForm(fs_Img4_Tag)
	End Sub
	
	Private Sub Img5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img5.Click
		fp_ShowForm(fs_Img5_Tag)
	End Sub
	
	Private Sub Img6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Img6.Click
		' Only this tile passes a role, which takes effect only when its name is one of the
		' navigator names in fp_ShowForm.
		fp_ShowForm(fs_Img6_Tag, "Time and Expense")
	End Sub
	
	''' <summary>
	''' Tag 0 means the normal image is showing. Switching Tag to 1 makes the glow image load once
	''' per hover instead of on every mouse-move event.
	''' </summary>
	Private Sub Img1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img1.MouseMove
		If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img1, fs_LoadPath & fs_Img1_Glow)
            lbl1.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
		
		' Set on every move over a tile so the panel handler knows there may be a glow to clear.
		fb_GlowOn = True
	End Sub
	
	Private Sub Img2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img2.MouseMove
		If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img2, fs_LoadPath & fs_Img2_Glow)
            lbl2.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
		
		fb_GlowOn = True
	End Sub
	
	Private Sub Img3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img3.MouseMove
		If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img3, fs_LoadPath & fs_Img3_Glow)
            lbl3.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
		
		fb_GlowOn = True
	End Sub
	
	Private Sub Img4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img4.MouseMove
		If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img4, fs_LoadPath & fs_Img4_Glow)
            lbl4.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
		
		fb_GlowOn = True
	End Sub
	
	Private Sub Img5_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img5.MouseMove
		If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img5, fs_LoadPath & fs_Img5_Glow)
            lbl5.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
		
		fb_GlowOn = True
	End Sub
	
	Private Sub Img6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Img6.MouseMove
        If sender.tag = 0 Then
            sender.tag = 1
            gp_SetBackImage(Img6, fs_LoadPath & fs_Img6_Glow)
            lbl6.ForeColor = System.Drawing.Color.DarkGoldenrod

            If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()
        End If
		
		fb_GlowOn = True
	End Sub
	
	''' <summary>
	''' Fires when the pointer moves over the background panel, outside the tiles, and clears every
	''' glow in one pass.
	''' </summary>
	Private Sub PnlMain_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PnlMain1.MouseMove
		
		' The fb_GlowOn guard keeps ordinary panel mouse moves from reloading images when nothing
		' is glowing.
		If fb_GlowOn = True Then
			With Me
                ' Only enabled tiles with a non-zero Tag get their normal image back; a disabled
                ' tile keeps its current image but still has its Tag reset below.
                If Img1.Enabled And Img1.Tag <> 0 Then gp_SetBackImage(Img1, fs_LoadPath & fs_Img1)
                If Img2.Enabled And Img2.Tag <> 0 Then gp_SetBackImage(Img2, fs_LoadPath & fs_Img2)
                If Img3.Enabled And Img3.Tag <> 0 Then gp_SetBackImage(Img3, fs_LoadPath & fs_Img3)
                If Img4.Enabled And Img4.Tag <> 0 Then gp_SetBackImage(Img4, fs_LoadPath & fs_Img4)
                If Img5.Enabled And Img5.Tag <> 0 Then gp_SetBackImage(Img5, fs_LoadPath & fs_Img5)
                If Img6.Enabled And Img6.Tag <> 0 Then gp_SetBackImage(Img6, fs_LoadPath & fs_Img6)

                ' The banner follows the same Tag rule, though nothing in this file sets its Tag
                ' to non-zero.
                If pnlNavRoleBanner.Tag <> 0 Then
                    gp_SetBackImage(pnlNavRoleBanner, fs_LoadPath & "\NavBanner.png")
                End If

                lbl1.ForeColor = System.Drawing.Color.DimGray
                lbl2.ForeColor = System.Drawing.Color.DimGray
                lbl3.ForeColor = System.Drawing.Color.DimGray
                lbl4.ForeColor = System.Drawing.Color.DimGray
                lbl5.ForeColor = System.Drawing.Color.DimGray
                lbl6.ForeColor = System.Drawing.Color.DimGray

                ' Resetting every Tag to 0 lets the next hover over any tile load its glow image
                ' again.
                Img1.Tag = 0
                Img2.Tag = 0
                Img3.Tag = 0
                Img4.Tag = 0
                Img5.Tag = 0
                Img6.Tag = 0

                pnlNavRoleBanner.Tag = 0

                If Not fb_FormLoading Then System.Windows.Forms.Application.DoEvents()

                fb_GlowOn = False
            End With
		End If
	End Sub
	
	''' <summary>
	''' pRole becomes UseRole, which later decides what the link labels do; it defaults to
	''' "Default".
	''' </summary>
	Public Sub New(Optional ByVal pRole As String = "Default")
		
		InitializeComponent()
		
		' User painting, painting in WM_PAINT only and double buffering together reduce flicker as
		' the tile images are swapped.
		Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
		Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
		Me.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, True)
		
		UseRole = pRole
		
		' The form is maximized only when tabbed MDI is off.
		If gb_TabMdi = False Then Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		
		' Any exception from setting the TN1 font size is swallowed, so the form still builds.
		Try
            TN1.Appearance.FontData.SizeInPoints = 9.0!
		Catch excp As Exception
			
		End Try
		
		' As a background thread, it will not keep the process running once the foreground threads
		' end. It is started after InitializeComponent, so the controls already exist when
		' fp_fillData begins.
		t_FillTreeNode.IsBackground = True
        t_FillTreeNode.Start()
	End Sub
	
	''' <summary>
	''' Handles all twelve links, though only the first six are clickable here. A new Font at size
	''' 11 keeps the family and style of the current font.
	''' </summary>
	Private Sub lnk1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk1.MouseHover, lnk2.MouseHover, lnk3.MouseHover, lnk4.MouseHover, lnk5.MouseHover, lnk6.MouseHover, lnk7.MouseHover, lnk8.MouseHover, lnk9.MouseHover, lnk10.MouseHover, lnk11.MouseHover, lnk12.MouseHover
		Dim x As System.Windows.Forms.LinkLabel
		x = sender
        x.Font = New System.Drawing.Font(x.Font.FontFamily, 11, x.Font.Style)
    End Sub
	
	''' <summary>
	''' Sets the link back to size 10 when the pointer leaves, undoing the hover enlargement.
	''' </summary>
	Private Sub lnk1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk1.MouseLeave, lnk2.MouseLeave, lnk3.MouseLeave, lnk4.MouseLeave, lnk5.MouseLeave, lnk6.MouseLeave, lnk7.MouseLeave, lnk8.MouseLeave, lnk9.MouseLeave, lnk10.MouseLeave, lnk11.MouseLeave, lnk12.MouseLeave
		Dim x As System.Windows.Forms.LinkLabel
		x = sender
        x.Font = New System.Drawing.Font(x.Font.FontFamily, 10, x.Font.Style)
    End Sub
	
	''' <summary>
	''' Closes the navigator through the standard Form.Close path.
	''' </summary>
	Private Sub lblClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClose.Click
		Close()
	End Sub

End Class
