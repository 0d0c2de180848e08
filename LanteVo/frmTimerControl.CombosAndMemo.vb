' Handles events for the timer-control form, whose grid lists timer rows alongside project,
' activity and employee dropdowns and memo and description editors. When the user closes a
' dropdown or leaves an editor, fp_FillProjectOrActivity finds the open frmTimer window whose
' fs_handle matches the active grid row's frmHandle cell and copies the value into it. Each
' dropdown is rebound by fp_BindCombo just before it opens and is laid out when its grid
' initializes. Ctrl+M moves between the grid and the memo area, resizing the form as that area
' expands or collapses, and a floating TBSpell toolbar appears while the memo has focus.
#Region "Imports"
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Shared
#End Region

Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Copies one field into the frmTimer window linked to the active grid row. ls_Value picks the
    ''' field: "ProjectID", "Memo", "Description" and "EmployeeID" are matched by name, and any
    ''' other value, such as "ActivityID", goes to the activity combo. A non-empty ls_TextVal is
    ''' typed text that is set as Text; when it is empty, the key is read from this form's combo
    ''' SelectedRow. After setting the value, the target's own AfterCloseUp or Leave handlers are
    ''' called directly so that their lookup logic runs as if the user had picked the value there.
    ''' </summary>
    Private Sub fp_FillProjectOrActivity(ByVal ls_Value As String, Optional ByVal ls_TextVal As String = "")
        ' Any exception is swallowed, so a missing ActiveRow or SelectedRow, or no matching
        ' window, leaves the target unchanged without any message.
        Try

            ' In classic MDI mode the timer windows are children of the main form; in non-MDI or
            ' tabbed mode they are looked up in mdlMain.Forms.
            If mdlMain.gb_NonMdi = False And mdlMain.gb_TabMdi = False Then

                For Each frm As Form In frmMain.DefInstance.MdiChildren
                    If frm.Name.ToUpper = ("FRMTIMER") Then

                        Dim objfrm As frmTimer
                        objfrm = CType(frm, frmTimer)
                        ' The grid row's hidden frmHandle cell ties each row to exactly one
                        ' frmTimer window; the loop exits at the first match.
                        If objfrm.fs_handle = Me.gridTimer.ActiveRow.Cells.Item("frmHandle").Value Then
                            If ls_Value = "ProjectID" Then
                                If ls_TextVal <> "" Then
                                    ' The dummy project combo is kept in step with the real one
                                    ' before cmbProj_Leave resolves the typed text.
                                    CType(frm, frmTimer).cmbprojDumy.Text = ls_TextVal
                                    CType(frm, frmTimer).cmbProj.Text = ls_TextVal
                                    CType(frm, frmTimer).cmbProj_Leave(Nothing, Nothing)

                                Else
                                    CType(frm, frmTimer).cmbprojDumy.Value = Me.cmbProject.SelectedRow.Cells.Item("ProjectID").Value
                                    CType(frm, frmTimer).cmbProj.Value = Me.cmbProject.SelectedRow.Cells.Item("ProjectID").Value
                                    CType(frm, frmTimer).cmbProj_AfterCloseUp(CType(frm, frmTimer).cmbProj, Nothing)
                                End If

                            ElseIf ls_Value = "Memo" Then
                                CType(frm, frmTimer).txtMemo.Rtf = Me.txtMemo.Rtf
                            ElseIf ls_Value = "Description" Then
                                CType(frm, frmTimer).txtDesc.Text = Me.txtDescription.Text
                            ElseIf ls_Value = "EmployeeID" Then
                                If ls_TextVal <> "" Then
                                    CType(frm, frmTimer).cmbEmp.Text = ls_TextVal
                                    CType(frm, frmTimer).cmbEmp_AfterCloseUp(CType(frm, frmTimer).cmbEmp, Nothing)
                                    CType(frm, frmTimer).cmbEmp_Leave(CType(frm, frmTimer).cmbEmp, Nothing)
                                Else
                                    CType(frm, frmTimer).cmbEmp.Value = Me.cmbemp.SelectedRow.Cells.Item("EmployeeID").Value
                                    CType(frm, frmTimer).cmbEmp_AfterCloseUp(CType(frm, frmTimer).cmbEmp, Nothing)
                                    CType(frm, frmTimer).cmbEmp_Leave(CType(frm, frmTimer).cmbEmp, Nothing)
                                End If

                            Else
                                If ls_TextVal <> "" Then
                                    CType(frm, frmTimer).cmbAC.Text = ls_TextVal
                                    CType(frm, frmTimer).cmbAC_Leave(Nothing, Nothing)

                                Else
                                    CType(frm, frmTimer).cmbAC.Value = Me.cmbActivity.SelectedRow.Cells.Item("ActivityID").Value
                                    CType(frm, frmTimer).cmbAC_AfterCloseUp(CType(frm, frmTimer).cmbAC, Nothing)

                                End If
                            End If
                            Exit For
                        End If
                    End If
                Next

            Else
                ' Unlike the MDI branch, this branch also calls cmbProj_Leave after a project is
                ' picked from the list, and it blanks the activity text when no activity row
                ' remains selected.
                Dim mdiname As String
                Dim childfrm As Form
                For Each childfrm In mdlMain.Forms
                    ' mdiname is never assigned here, so this check compares each form's name with
                    ' an empty value.
                    If childfrm.Name = mdiname Then Exit For

                    If childfrm.Name.ToUpper = ("FRMTIMER") Then
                        Dim objfrm As frmTimer
                        objfrm = CType(childfrm, frmTimer)
                        If objfrm.fs_handle = Me.gridTimer.ActiveRow.Cells.Item("frmHandle").Value Then
                            If ls_Value = "ProjectID" Then
                                If ls_TextVal <> "" Then
                                    objfrm.cmbprojDumy.Text = ls_TextVal
                                    objfrm.cmbProj.Text = ls_TextVal
                                    objfrm.cmbProj_Leave(Nothing, Nothing)

                                Else
                                    objfrm.cmbprojDumy.Value = Me.cmbProject.SelectedRow.Cells.Item("ProjectID").Value
                                    objfrm.cmbProj.Value = Me.cmbProject.SelectedRow.Cells.Item("ProjectID").Value
                                    objfrm.cmbProj_AfterCloseUp(objfrm.cmbProj, Nothing)
                                    objfrm.cmbProj_Leave(objfrm.cmbProj, Nothing)
                                    If objfrm.cmbAC.SelectedRow Is Nothing Then
                                        objfrm.cmbAC.Text = ""
                                    End If
                                End If

                            ElseIf ls_Value = "Memo" Then
                                objfrm.txtMemo.Rtf = Me.txtMemo.Rtf
                            ElseIf ls_Value = "Description" Then
                                objfrm.txtDesc.Text = Me.txtDescription.Text
                            ElseIf ls_Value = "EmployeeID" Then
                                If ls_TextVal <> "" Then
                                    objfrm.cmbEmp.Text = ls_TextVal
                                    objfrm.cmbEmp_AfterCloseUp(objfrm.cmbEmp, Nothing)
                                    objfrm.cmbEmp_Leave(objfrm.cmbEmp, Nothing)
                                Else
                                    objfrm.cmbEmp.Value = Me.cmbemp.SelectedRow.Cells.Item("EmployeeID").Value
                                    objfrm.cmbEmp_AfterCloseUp(objfrm.cmbEmp, Nothing)
                                    objfrm.cmbEmp_Leave(objfrm.cmbEmp, Nothing)
                                End If
                            Else
                                If ls_TextVal <> "" Then
                                    objfrm.cmbAC.Text = ls_TextVal
                                    objfrm.cmbAC_Leave(Nothing, Nothing)

                                Else
                                    objfrm.cmbAC.Value = Me.cmbActivity.SelectedRow.Cells.Item("ActivityID").Value
                                    objfrm.cmbAC_AfterCloseUp(objfrm.cmbAC, Nothing)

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
    ''' Rebinds only the project list (second flag) right before it drops down, so the list reflects
    ''' current data.
    ''' </summary>
    Private Sub cmbProject_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbProject.BeforeDropDown

        fp_BindCombo(False, True, False)

    End Sub
    ''' <summary>
    ''' Orders and captions the six project columns and hides every other column the data source
    ''' supplies.
    ''' </summary>
    Private Sub cmbProject_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbProject.InitializeLayout
        Dim ll_Column As Integer
        With e.Layout.Bands(0)

            .Columns("ProjectID").Header.VisiblePosition = 0
            .Columns("ProjectID").Header.Caption = "ID"
            .Columns("ProjectID").Width = 100

            .Columns("ProjectName").Header.VisiblePosition = 1
            .Columns("ProjectName").Header.Caption = "Name"
            .Columns("ProjectName").Width = 150

            .Columns("FSID").Header.VisiblePosition = 2
            .Columns("FSID").Header.Caption = "FS ID"
            .Columns("FSID").Width = 60

            .Columns("BudgetID").Header.VisiblePosition = 3
            .Columns("BudgetID").Header.Caption = "Budget ID"
            .Columns("BudgetID").Width = 80

            .Columns("ClientID").Header.VisiblePosition = 4
            ' Client captions come from the first custom label, so a label of "Customer" gives
            ' "Customer ID" and "Customer Name".
            .Columns("ClientID").Header.Caption = gs_Client_CusLabels(0) & " ID"

            .Columns("ClientLName").Header.VisiblePosition = 5
            .Columns("ClientLName").Header.Caption = gs_Client_CusLabels(0) & " Name"
            .Columns("ClientLName").Width = 80
            ' ClientLName is set hidden even though the loop below keeps it; that loop only hides
            ' columns and never unhides them, so it stays hidden.
            .Columns("ClientLName").Hidden = True
        End With

        For ll_Column = 0 To e.Layout.Bands(0).Columns.Count - 1
            With e.Layout.Bands(0)
                If .Columns(ll_Column).Key = "ProjectID" Or .Columns(ll_Column).Key = "ProjectName" Or .Columns(ll_Column).Key = "ClientID" Or .Columns(ll_Column).Key = "ClientLName" Or .Columns(ll_Column).Key = "FSID" Or .Columns(ll_Column).Key = "BudgetID" Then

                Else
                    .Columns(ll_Column).Hidden = True
                End If
            End With
        Next

        gp_SetGridlayout(e, False)

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub
    ''' <summary>
    ''' Closing the activity list pushes the selected ActivityID to the linked timer window;
    ''' "ActivityID" reaches the method's final Else branch.
    ''' </summary>
    Private Sub cmbActivity_AfterCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DropDownEventArgs) Handles cmbActivity.AfterCloseUp
        fp_FillProjectOrActivity("ActivityID")
    End Sub
    Private Sub cmbActivity_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbActivity.BeforeDropDown

        ' Rebinds only the activity list (first flag) before it opens.
        fp_BindCombo(True, False, False)
    End Sub

    Private Sub cmbActivity_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbActivity.InitializeLayout
        Dim ll_Column As Integer
        With e.Layout.Bands(0)

            .Columns("ActivityID").Header.Caption = "ID"
            .Columns("ActivityID").Header.VisiblePosition = 0
            .Columns("ActivityID").Header.Appearance.TextHAlign = HAlign.Left
            .Columns("ActivityID").Width = 100

            .Columns("ActivityDescription").Header.Caption = "Description"
            .Columns("ActivityDescription").Header.VisiblePosition = 1
            .Columns("ActivityDescription").Header.Appearance.TextHAlign = HAlign.Left
            .Columns("ActivityDescription").Width = 200

            .Columns("ActivityBillable").Header.Caption = "Billable"
            .Columns("ActivityBillable").Header.Appearance.TextHAlign = HAlign.Center
            .Columns("ActivityBillable").Header.VisiblePosition = 2
            .Columns("ActivityBillable").Width = 50
            ' Billable is shown as a checkbox instead of raw true/false text.
            .Columns("ActivityBillable").Style = ColumnStyle.CheckBox

        End With


        ' Any column other than the three configured above is hidden.
        For ll_Column = 0 To e.Layout.Bands(0).Columns.Count - 1
            With e.Layout.Bands(0).Columns(ll_Column)
                If .Key = "ActivityID" Or .Key = "ActivityDescription" Or .Key = "ActivityBillable" Then

                Else

                    .Hidden = True

                End If
            End With
        Next

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub



    ''' <summary>
    ''' Forwards keys to the shared combo key handler so typing works inside the project dropdown.
    ''' </summary>
    Private Sub cmbProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbProject.KeyDown

        gp_ddkeyup(e, CType(sender, UltraCombo), False)


    End Sub

    ''' <summary>
    ''' Grid key handling: Ctrl+M jumps to the memo, and typed characters open the column's
    ''' dropdown. Errors, for example when there is no active cell, jump to ErrHand, which only
    ''' resets the cursor.
    ''' </summary>
    Private Sub gridTimer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridTimer.KeyDown
        On Error GoTo ErrHand

        ' Modifiers must equal Control alone, so Ctrl+Shift+M does not trigger this.
        If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
            ''----- If Memo is Not Expanded then Expand and activate Memo Area
            If ExpandableGroupBox.Expanded = False Then
                ExpandableGroupBox.Expanded = True
            End If
            e.Handled = True
            txtMemo.Focus()
            txtMemo.SelectionStart = txtMemo.Text.Length
            Exit Sub
        ElseIf e.KeyValue >= 48 And e.KeyValue <= 122 Then ''----- If Keys presses are within a string then Open Drop Down List at first record
            Select Case gridTimer.ActiveCell.Column.Key.ToUpper

                Case "PROJECTID"
                    If gridTimer.ActiveCell.DroppedDown = False Then
                        ' Resume Next lets the dropdown still open when the combo has no selected
                        ' row or fewer than two rows.
                        On Error Resume Next
                        cmbProject.SelectedRow.Selected = False
                        ' Preselects the row at index 1 before opening the list.
                        cmbProject.Rows(1).Selected = True
                        gridTimer.ActiveCell.DroppedDown = True
                        On Error GoTo ErrHand
                    End If
                Case "ACTIVITYID"
                    If gridTimer.ActiveCell.DroppedDown = False Then
                        On Error Resume Next
                        cmbActivity.SelectedRow.Selected = False
                        cmbActivity.Rows(1).Selected = True
                        gridTimer.ActiveCell.DroppedDown = True
                        On Error GoTo ErrHand
                    End If
                Case "EMPLOYEEID"
                    If gridTimer.ActiveCell.DroppedDown = False Then
                        On Error Resume Next
                        cmbemp.SelectedRow.Selected = False
                        cmbemp.Rows(1).Selected = True
                        gridTimer.ActiveCell.DroppedDown = True
                        On Error GoTo ErrHand
                    End If

            End Select
        End If
        ' Arrow and navigation keys are passed to the shared navigation routine only while no
        ' dropdown is open, so they move within an open list instead of between cells.
        If gridTimer.ActiveCell.DroppedDown = False Then
            gp_GridNavigation(sender, e)
        End If
        Exit Sub
ErrHand:
        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' After a character key is released, gp_ddkeyup2 matches the typed text against the dropdown
    ''' of the active column. Errors, including a missing active cell, are ignored.
    ''' </summary>
    Private Sub gridTimer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridTimer.KeyUp
        On Error Resume Next
        If e.KeyValue >= 48 And e.KeyValue <= 122 And e.KeyCode <> Keys.Tab And e.KeyCode <> Keys.Delete Then
            Select Case gridTimer.ActiveCell.Column.Key.ToUpper

                Case "PROJECTID"
                    gp_ddkeyup2(e.KeyCode, Me.cmbProject, Me.gridTimer, "")
                Case "ACTIVITYID"
                    ' The activity and employee lookups both pass gs_ACPrefix, while the project
                    ' lookup passes an empty prefix.
                    gp_ddkeyup2(e.KeyCode, Me.cmbActivity, Me.gridTimer, gs_ACPrefix)
                Case "EMPLOYEEID"
                    gp_ddkeyup2(e.KeyCode, Me.cmbemp, Me.gridTimer, gs_ACPrefix)

            End Select
        End If
    End Sub

    Private Sub gridTimer_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridTimer.ClickCellButton


    End Sub

    ''' <summary>
    ''' Clicking the Status cell toggles the timer: "OFF" starts it, and any other value stops it.
    ''' </summary>
    Private Sub gridTimer_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles gridTimer.ClickCell
        If e.Cell.Column.Key.ToUpper = "STATUS" Then
            If e.Cell.Value = "OFF" Then
                fp_Start()
            Else
                fp_Stop()
            End If

        End If
    End Sub


    ''' <summary>
    ''' ExpandedStateChanging fires before the change, so Expanded still holds the old state.
    ''' Collapsing shrinks the form by 145 pixels and expanding grows it by the same amount.
    ''' </summary>
    Private Sub ExpandableGroupBox_ExpandedStateChanging(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ExpandableGroupBox.ExpandedStateChanging
        ' During form load the expanded state is set without resizing, so the initial height is
        ' not altered.
        If fb_load = True Then
            Exit Sub
        End If

        If Me.ExpandableGroupBox.Expanded = True Then
            Me.Height = (Me.Height - 145)
        Else
            Me.Height = (Me.Height + 145)
        End If
    End Sub

    Private Sub txtMemo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMemo.KeyDown
        ' The auto-complete helper sees every key before the Ctrl+M check.
        g_objAutoComp.cf_traceKey(txtMemo, e)


        ' Ctrl+M from the memo returns to the grid, commits the row if it changed, and collapses
        ' the memo area, which shrinks the form through ExpandedStateChanging. The collapse
        ' happens only when the grid has an active cell.
        If e.KeyCode = Keys.M AndAlso e.Modifiers = Keys.Control Then
            e.Handled = True
            gridTimer.Focus()
            If gridTimer.ActiveCell IsNot Nothing Then
                gridTimer.PerformAction(UltraGridAction.CommitRowIfChanged)
                ExpandableGroupBox.Expanded = False
            End If
        End If

    End Sub

    Private Sub txtMemo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.Leave
    End Sub

    ''' <summary>
    ''' Shows the formatting/spell toolbar floating near the memo. For example, with the memo at
    ''' X=12 and the grid bottom at 200, the client point (22,190) is converted to screen
    ''' coordinates for FloatingLocation.
    ''' </summary>
    Private Sub txtMemo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.GotFocus

        TBSpell.Toolbars(0).Visible = True

        Dim p1 As New Point
        p1.X = txtMemo.Location.X + 10
        p1.Y = gridTimer.Bottom - 10
        TBSpell.Toolbars(0).FloatingLocation = Me.PointToScreen(p1)
        ' Focus is requested again after the toolbar is shown, so the caret stays in the memo.
        txtMemo.Focus()
    End Sub

    Private Sub txtMemo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.LostFocus
        ' Sends the memo's RTF to the linked timer window whenever the memo loses focus.
        fp_FillProjectOrActivity("Memo")

    End Sub
    Private Sub txtMemo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMemo.KeyPress
        If e.KeyChar = ChrW(1) Then  'Ctrl-A
            sender.SelectAll()
        End If
    End Sub
    Private Sub txtMemo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseDown
        ' The flag lets SelectionChanged skip toolbar updates while a mouse drag is still changing
        ' the selection.
        fb_isMouseDown = True
    End Sub
    Private Sub txtMemo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseUp
        fb_isMouseDown = False

    End Sub
    Private Sub txtMemo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.SelectionChanged
        If Not fb_isMouseDown Then
            ' Syncs the toolbar's font and style state with the current selection when the change
            ' comes from keyboard or code.
            gp_RTBSelectionChanged(sender, e, txtMemo, TBSpell)
        End If
    End Sub
    Private Sub txtMemo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.Validated
        Try
            ' Stores the memo as RTF in the active row's Memo cell, then hides the toolbar; any
            ' error is ignored.
            Me.gridTimer.ActiveRow.Cells("Memo").Value = Me.txtMemo.Rtf
            TBSpell.Toolbars(0).Visible = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TBSpell_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TBSpell.ToolClick
        Try
            ' Formatting and spell-check actions operate on txtMemo, with the current font style,
            ' name and size passed in.
            gp_SpellCheckToolClick(sender, e, txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub TBSpell_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles TBSpell.ToolValueChanged
        Try
            Select Case e.Tool.Key
                Case "kFontSize", "kFontList"
                    ' Font size and font list changes are routed through the click handler by
                    ' building a ToolClickEventArgs for the changed tool with no sender.
                    gp_SpellCheckToolClick(Nothing, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(e.Tool, Nothing), txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
            End Select
        Catch ex As Exception

        End Try


    End Sub

    Private Sub txtDescription_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Leave
    End Sub
    Private Sub txtDescription_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.GotFocus
        ' Saves the trimmed description on entry so it can be restored if the box is left empty.
        strDescription = txtDescription.Text.Trim
    End Sub
    Private Sub txtDescription_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.LostFocus
        ' Blanking the description and leaving restores the previous text, so this editor cannot
        ' clear the description to empty.
        If txtDescription.Text.Trim = "" Then
            txtDescription.Text = strDescription
        End If
        ' The restored or edited description is then pushed to the linked timer window.
        fp_FillProjectOrActivity("Description")
    End Sub

    Private Sub gridTimer_BeforeColumnChooserDisplayed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColumnChooserDisplayedEventArgs) Handles gridTimer.BeforeColumnChooserDisplayed
        ' Column chooser customization is delegated to a shared routine keyed by this form's Name.
        gp_CustomizeColChooserDialog(e, 300, Me.Name)
    End Sub



    Private Sub cmbemp_AfterCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DropDownEventArgs) Handles cmbemp.AfterCloseUp
        ' Closing the employee list pushes the selected EmployeeID to the linked timer window.
        fp_FillProjectOrActivity("EmployeeID")
    End Sub

    Private Sub cmbemp_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbemp.BeforeDropDown
        ' Rebinds only the employee list (third flag) before it opens.
        fp_BindCombo(False, False, True)
    End Sub
    Private Sub cmbemp_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbemp.InitializeLayout
        Dim ll_Column As Integer
        With e.Layout.Bands(0)

            .Columns("EmployeeID").Header.VisiblePosition = 0
            .Columns("EmployeeID").Header.Caption = "ID"
            .Columns("EmployeeID").Width = 100

            .Columns("EmpFName").Header.VisiblePosition = 2
            .Columns("EmpFName").Header.Caption = "First Name"
            .Columns("EmpFName").Width = 100

            ' Last name is placed at position 1 and first name at position 2, so the last name
            ' appears before the first name.
            .Columns("EmpLName").Header.VisiblePosition = 1
            .Columns("EmpLName").Header.Caption = "Last Name"
            .Columns("EmpLName").Width = 100

            .Columns("EmpTitle").Header.VisiblePosition = 3
            .Columns("EmpTitle").Header.Caption = "Title"
            .Columns("EmpTitle").Width = 100

            .Columns("IsSub").Header.VisiblePosition = 3
            .Columns("IsSub").Header.Caption = "Sub"
            .Columns("IsSub").Width = 40
            .Columns("IsSub").Style = ColumnStyle.CheckBox
        End With

        ' Every column except the five employee columns configured above is hidden.
        For ll_Column = 0 To e.Layout.Bands(0).Columns.Count - 1
            With e.Layout.Bands(0)
                If .Columns(ll_Column).Key = "EmployeeID" Or .Columns(ll_Column).Key = "EmpLName" Or .Columns(ll_Column).Key = "EmpFName" Or .Columns(ll_Column).Key = "EmpTitle" Or .Columns(ll_Column).Key = "IsSub" Then

                Else
                    .Columns(ll_Column).Hidden = True
                End If
            End With
        Next

        gp_SetGridlayout(e, False)

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub

    Private Sub cmbemp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbemp.KeyDown
        gp_ddkeyup(e, CType(sender, UltraCombo), False)
    End Sub

    ''' <summary>
    ''' Double-clicking a row opens or shows the timer window for that row.
    ''' </summary>
    Private Sub gridTimer_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridTimer.DoubleClickRow
        fp_ShowTimer()
    End Sub


    Private Sub gridTimer_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridTimer.BeforeRowsDeleted
        ' Deletion is routed to fp_CloseSelected and then cancelled, so the grid itself never
        ' removes the rows.
        fp_CloseSelected()
        e.Cancel = True
    End Sub

    Partial Private Class TimeSpent
        Implements ICustomSummaryCalculator
        Dim totals As String
        Dim ls_TimeSep As String
        Sub New()
            ' The separator is read once at construction, so a later culture change does not
            ' affect an existing instance.
            ls_TimeSep = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator

        End Sub

        Sub BeginCustomSummary(ByVal summarySettings As SummarySettings, ByVal rows As RowsCollection) Implements ICustomSummaryCalculator.BeginCustomSummary

            ' Resets the running total to zero hours, minutes and seconds before each summary
            ' pass, for example "00:00:00" when the separator is ":".
            totals = "00" & ls_TimeSep & "00" & ls_TimeSep & "00"
        End Sub

    End Class

End Class
