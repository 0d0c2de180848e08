' Event handlers for an allocation form: they lay out the predecessor-task and priority dropdowns,
' run a rich-text memo editor with a floating spell/format toolbar, and switch between the task
' grid and a calendar view. The memo handlers share several form fields. fs_Memo holds the memo's
' RTF, saved on Enter and compared on Leave to decide whether to write it back to the active grid
' row. fbTBSpellChangedByCode is raised just before code hides the toolbar so the next
' PropertyChanged is ignored. gbTBSpellClosedByUser, once set, stops Enter from showing the
' toolbar again.
#Region "Imports"
Imports Infragistics.Win.UltraWinToolbars
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Microsoft.VisualBasic.PowerPacks
Imports Infragistics.Win.UltraWinTabControl
#End Region

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region
    
#Region "Routine to open combo box to get values as requested by the user for phased invoices request"

    'Formatted the cmbPredecessorTask combo so Lookup Table would not show.  Event handler moved to frmAllocate because third party control.
    Private Sub cmbPredecessorTask_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbPredecessorTask.InitializeLayout
        ' Column order in the dropdown is TaskID at 0, PredecessorTask at 1, Units at 2, StartDate
        ' at 3 and EndDate at 4. The hide list further down takes some of these columns out of
        ' view again.
        Dim layout As UltraGridLayout = e.Layout
        With layout.Bands(0)
            'display columns as needed
            .Columns("TaskID").Header.VisiblePosition = 0
            .Columns("TaskID").Width = 220
            .Columns("Units").Header.Caption = "Units"
            .Columns("Units").Header.VisiblePosition = 2
            .Columns("Units").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Units").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ' An empty prompt character keeps placeholder characters out of the Units cell while
            ' it is edited.
            .Columns("Units").PromptChar = ""
            .Columns("Units").Format = "n"
            .Columns("Units").FormatInfo = BQGlobal.BQNumberFormatInfoUnits
            .Columns("StartDate").Header.Caption = "Start Date"
            .Columns("StartDate").Header.VisiblePosition = 3
            ' Both date columns accept values from gd_IntialDate up to ten years after today. That
            ' upper bound is worked out when the layout initializes, not when a value is entered.
            .Columns("StartDate").MinValue = gd_IntialDate
            .Columns("StartDate").MaxValue = DateAdd(DateInterval.Year, 10, Today)
            .Columns("EndDate").Header.Caption = "End Date"
            .Columns("EndDate").Header.VisiblePosition = 4
            .Columns("EndDate").MinValue = gd_IntialDate
            .Columns("EndDate").MaxValue = DateAdd(DateInterval.Year, 10, Today)
            .Columns("PredecessorTask").Header.Caption = "Predecessor Task"
            .Columns("PredecessorTask").Header.VisiblePosition = 1
            .Columns("PredecessorTask").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("TaskID").Header.Caption = "Task"

            ' Hidden columns stay in the bound data, so their values can still be read from the
            ' selected row.
            .Columns("LineID").Hidden = True
            .Columns("Description").Hidden = True
            .Columns("PredecessorTask").Hidden = True
            .Columns("PercentComplete").Hidden = True
            .Columns("EmployeeID").Hidden = True
            .Columns("ProjectID").Hidden = True
            .Columns("ID").Hidden = True
        End With
        Call gp_SetColorScheme(sender, False, False)
        ' The combo shows the TaskID text, but its Value is the row's LineID.
        cmbPredecessorTask.DisplayMember = "TaskID"
        cmbPredecessorTask.ValueMember = "LineID"
    End Sub

#End Region
    
#Region "Browse, Open , Save events of Memo -- Delete this region if not required"

    ''************************************************************************************
    ''to hide the activity with value 0 in grid cmbPrioity 
    ''************************************************************************************

    Private Sub cmbPrioity_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles cmbPrioity.InitializeRow
        ' The value is compared as a string, so any row whose Value reads as "0" is hidden from
        ' the dropdown list. The row still stays in the data.
        If (e.Row.Cells("Value").Value.ToString() = "0") Then
            e.Row.Hidden = True
        End If
    End Sub


#End Region
    
#Region "Manage TBSpell toolbar anchor"
    ''' <summary>
    ''' This fires for programmatic docking and visibility changes as well as user actions, so the
    ''' early exits below filter out changes that are not the user's.
    ''' </summary>
    Private Sub TBSpell_PropertyChanged(ByVal sender As Object, ByVal e As Infragistics.Win.PropertyChangedEventArgs) Handles TBSpell.PropertyChanged
        'undock,dock from both sides triggers propertychanged events, obviously there's no MouseDown/MouseUp by user
        'conditions below manage to make sure changes wanted by user only
        If blnIsLoading Then Exit Sub
        ' The flag works once: code sets it just before changing the toolbar, and the first event
        ' after that clears it, so the next real change is handled.
        If fbTBSpellChangedByCode Then
            fbTBSpellChangedByCode = False
            Exit Sub
        End If
        'if user close toolbar, don't open it        
        If e.ChangeInfo.FindTrigger(Nothing).PropId.ToString = "Visible" Then
            ' Once the user has closed the toolbar, this flag stays set, and txtMemo_Enter checks
            ' it before showing the toolbar again.
            If TBSpell.Toolbars(0).Visible = False Then gbTBSpellClosedByUser = True
        End If

        'if toolbar is floating and user clicks on it, it won't lose focus, ie, not PropertyChanged triggered
        'so explicit toolclick needed
        If e.ChangeInfo.FindTrigger(Nothing).PropId.ToString = "DockedPosition" AndAlso _
         TBSpell.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating AndAlso _
        TBSpell.Toolbars(0).Visible AndAlso txtMemo.Focused = False Then
            ' Raise the flag first, because hiding the toolbar raises PropertyChanged again.
            fbTBSpellChangedByCode = True 'to avoid double treatement as TBSpell_PropertyChanged will be triggered before txtMemo_Leave
            TBSpell.Toolbars(0).Visible = False
        End If
    End Sub

    Private Sub txtMemo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.Enter
        ' Nothing happens to the toolbar without an active grid row. An editable memo shows the
        ' toolbar, and a read-only memo hides it.
        If Not gridEmployeeProjectData.ActiveRow Is Nothing Then
            If Not txtMemo.ReadOnly Then
                If TBSpell.Toolbars(0).Visible = False And Not gbTBSpellClosedByUser Then   'if user has already closed toolbar, don't reopen
                    TBSpell.Toolbars(0).Visible = True
                    Dim p As New Point
                    ' Client point 10 px right of the grid's left edge and 20 px above the memo
                    ' group box. For example, grid X=12 and box Top=300 give (22, 280).
                    p.X = gridEmployeeProjectData.Location.X + 10
                    p.Y = grpExpMemoBox.Top - 20

                    ' FloatingLocation takes screen coordinates, so the client point is converted
                    ' first.
                    TBSpell.Toolbars(0).FloatingLocation = Me.PointToScreen(p)
                End If
            Else
                fbTBSpellChangedByCode = True
                TBSpell.Toolbars(0).Visible = False
            End If
        End If

        ' The RTF captured on entry is what txtMemo_Leave compares against to detect an edit.
        fs_Memo = txtMemo.Rtf
    End Sub


    Private Sub txtMemo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMemo.KeyDown

        ' Only plain Ctrl+M matches. Ctrl+Shift+M has different modifiers and is passed on
        ' untouched.
        If e.KeyCode = Keys.M AndAlso e.Modifiers = Keys.Control Then
            e.Handled = True    'Prevents system beep
            gridEmployeeProjectData.Focus()
            If gridEmployeeProjectData.ActiveCell IsNot Nothing Then
                ' Toggles selection of the grid's active cell after focus moves back to the grid.
                gridEmployeeProjectData.PerformAction(UltraGridAction.ToggleCellSel)
            End If
        End If

        ' Every key, including Ctrl+M, also goes to the autocomplete tracker.
        g_objAutoComp.cf_traceKey(txtMemo, e)
    End Sub

    Private Sub txtMemo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.Leave

        Try
            ' Write back only when the RTF changed since Enter and the memo is editable.
            If (fs_Memo <> txtMemo.Rtf) And txtMemo.ReadOnly = False Then
                ' A memo with no text is stored as an empty string instead of the RTF markup of an
                ' empty document.
                If txtMemo.Text <> "" Then
                    If Not gridEmployeeProjectData.ActiveRow Is Nothing Then
                        ' The RTF is stored in the active row's TextMemo cell. Without an active
                        ' row, the edit is not stored.
                        gridEmployeeProjectData.ActiveRow.Cells("TextMemo").Value = txtMemo.Rtf
                    End If
                Else
                    If Not gridEmployeeProjectData.ActiveRow Is Nothing Then
                        gridEmployeeProjectData.ActiveRow.Cells("TextMemo").Value = ""
                    End If
                End If
            End If
        Catch ex As Exception
            'artificially abort processing when user closes with X 
            'Don't do anything. Form is closing, eat pending events of the control
        End Try
    End Sub


    Private Sub txtMemo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseDown
        ' While the button is held, selection changes from dragging are skipped.
        fb_isMouseDown = True
    End Sub

    Private Sub txtMemo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseUp
        fb_isMouseDown = False
    End Sub

    Private Sub txtMemo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.SelectionChanged
        ' Toolbar state is synced from the selection only for selection changes made while no
        ' mouse button is down, such as keyboard moves.
        If fb_isMouseDown = False Then
            Call gp_RTBSelectionChanged(sender, e, sender, TBSpell)
        End If
    End Sub

    Private Sub txtMemo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.Validated

        Try
            ' Leaving the memo hides the toolbar only when it floats. A docked toolbar stays where
            ' it is.
            If TBSpell.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating Then
                fbTBSpellChangedByCode = True 'to avoid double treatement as TBSpell_PropertyChanged will be triggered
                TBSpell.Toolbars(0).Visible = False
            End If

        Catch ex As Exception

            'artificially abort processing when user closes with X 
            'Don't do anything. Form is closing, eat pending events of the control

        End Try

    End Sub


    Private Sub TBSpell_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TBSpell.ToolClick
        Try
            ' The form's font style, name and size fields are passed to the shared helper together
            ' with the memo and toolbar.
            Call gp_SpellCheckToolClick(sender, e, txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
        Catch ex As Exception
            'this catches error due to user clicking on buttons when tool floats and does not have focus
        End Try
    End Sub

    Private Sub TBSpell_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles TBSpell.ToolValueChanged
        Try

            ' Only value changes of the font size and font list tools are forwarded. Each is
            ' wrapped in a ToolClickEventArgs so the click helper can handle it, with no sender.
            Select Case e.Tool.Key
                Case "kFontSize", "kFontList"
                    Call gp_SpellCheckToolClick(Nothing, New ToolClickEventArgs(e.Tool, Nothing), txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
            End Select

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Display UltraGridEmployeeProjectData/gridCalView"

#End Region

#Region "Form Closing Events"

#End Region

#Region "User Defined Functions"

#End Region

    Private Sub UltraTabControl1_SelectedTabChanged(sender As System.Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged
        ' Calendar data loads only on the first visit, while gridCalView has no DataSource. Later
        ' visits reuse it until the Refresh tool is used.
        If e.Tab.Key = "kCalView" Then
            If gridCalView.DataSource Is Nothing Then
                If cmbViewByCal.Text.Trim = "" Then
                    ' An empty view selector defaults to the first employee label followed by ",
                    ' Hours".
                    cmbViewByCal.Text = gs_Employee_CusLabels(0) & ", Hours"
                End If
                ' The employee "Hours" and "Amounts" views fill by employee. Any other selection
                ' fills by project.
                If (cmbViewByCal.Text = gs_Employee_CusLabels(0) & ", Hours") Or _
                    (cmbViewByCal.Text = gs_Employee_CusLabels(0) & ", Amounts") Then
                    fp_fillCalViewdata()
                Else
                    fp_fillCalViewProjdata()
                End If
            End If
            ' On the calendar tab, only Refresh of these five tools is shown. Every other tab
            ' shows all five.
            TB.Toolbars(0).Tools("kRefresh").SharedProps.Visible = True
            TB.Toolbars(0).Tools("kAddNew").SharedProps.Visible = False
            TB.Toolbars(0).Tools("kDelete").SharedProps.Visible = False
            TB.Toolbars(0).Tools("kTools").SharedProps.Visible = False
            TB.Toolbars(0).Tools("kSelect").SharedProps.Visible = False
        Else
            TB.Toolbars(0).Tools("kRefresh").SharedProps.Visible = True
            TB.Toolbars(0).Tools("kAddNew").SharedProps.Visible = True
            TB.Toolbars(0).Tools("kDelete").SharedProps.Visible = True
            TB.Toolbars(0).Tools("kTools").SharedProps.Visible = True
            TB.Toolbars(0).Tools("kSelect").SharedProps.Visible = True
        End If

    End Sub

    Private Sub gridCalView_DoubleClickCell(sender As System.Object, e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridCalView.DoubleClickCell
        ' Double click on cal view opens the task view of the row's employee or project
        If cmbViewByCal.Text.StartsWith(gs_Employee_CusLabels(0)) Then
            Try
                Dim _EmployeeID As String
                ' A top-level row holds the ID itself, while a child row takes it from its parent
                ' row.
                If e.Cell.Row.ParentRow Is Nothing Then
                    _EmployeeID = e.Cell.Row.Cells("EmployeeID").Value
                Else
                    _EmployeeID = e.Cell.Row.ParentRow.Cells("EmployeeID").Value
                End If

                ' Selecting the task tab raises SelectedTabChanged, which makes all five toolbar
                ' tools visible again. After that, the view type and the employee are set.
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("kTaskd")
                cmbViewBy.Value = gs_Employee_CusLabels(0)
                cmbEmpPrj.Value = _EmployeeID
            Catch ex As Exception
                'do nothing
            End Try
        Else
            Try
                Dim _ProjectID As String
                If e.Cell.Row.ParentRow Is Nothing Then
                    _ProjectID = e.Cell.Row.Cells("ProjectID").Value
                Else
                    _ProjectID = e.Cell.Row.ParentRow.Cells("ProjectID").Value
                End If

                ' Same sequence for projects: switch tab, set the view to the first project label,
                ' then select the project ID.
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("kTaskd")
                cmbViewBy.Value = gs_Project_CusLabels(0)
                cmbEmpPrj.Value = _ProjectID
            Catch ex As Exception
                'do nothing
            End Try
        End If
    End Sub

End Class
