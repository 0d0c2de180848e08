' Saves the timer form's layout and window state to the registry when it closes, and configures
' and reacts to the timer grid. Every saved value goes to section "BQ2013" under an entry named
' after Me.Name, with one key per setting. fp_SetFormPosition reads the Left, Top, Width, height
' and State keys back when a form is placed. The grid handlers work as a pair. BeforeCellUpdate
' rejects the add-new placeholder text for the three ID columns, and AfterCellUpdate, with grid
' events switched off, passes the accepted value to fp_FillProjectOrActivity. Before this form is
' allowed to close, FormClosing makes each open frmTimer form visible and closes it, and a timer
' in the CancelEnabled state can cancel this form's close.
#Region "Imports"
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports System.Windows.Forms

Imports System.Drawing
Imports System.Drawing.Image
Imports System.Runtime.InteropServices
Imports Infragistics.Win.Misc
Imports BQInstrument2013.clsInstrument
Imports Infragistics.Win.UltraWinChart
#End Region

Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Close Form"
    ''' <summary>
    ''' Reads every setting from the live controls before Me.Dispose at the end, because the
    ''' controls are released by the dispose. Geometry and window state are written only while the
    ''' kAlwaysOnTop tool is enabled, but the column, group box and toolbar settings below are
    ''' written on every close.
    ''' </summary>
    Private Sub frmTimerControl_Closed(ByVal eventSender As System.Object, ByVal eventArgs As _
                System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim lss_Section As String
        Dim lss_Entry As String
        Dim lss_Key As String
        Dim lsv_Data As Object
        '*******Save Always On Top Status*******************
        If TB.Tools("kAlwaysOnTop").SharedProps.Enabled Then
            ' A normal window stores its four bounds plus State "0". fp_SetFormPosition restores
            ' the bounds for any State other than "2".
            If Me.WindowState = FormWindowState.Normal Then
                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "Top"
                lsv_Data = Top
                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Top = lsv_Data
                Me.Name = lss_Entry

                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "Height"
                lsv_Data = Height
                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Height = lsv_Data
                Me.Name = lss_Entry

                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "Width"
                lsv_Data = Width
                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Width = lsv_Data
                Me.Name = lss_Entry

                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "Left"
                lsv_Data = Left
                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Left = lsv_Data
                Me.Name = lss_Entry

                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "State"
                lsv_Data = "0"
                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Name = lss_Entry
            ElseIf Me.WindowState = FormWindowState.Maximized Then

                lss_Section = "BQ2013"
                lss_Entry = Me.Name
                lss_Key = "State"
                lsv_Data = "2"

                GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
                Me.Name = lss_Entry
            End If
        End If

        ' Each column's Hidden flag is saved as a Boolean under a key equal to the column key.
        ' Band 0 is the only band handled.
        With gridTimer.DisplayLayout.Bands(0)
            lss_Section = "BQ2013"
            lss_Entry = Me.Name
            lss_Key = "Description"
            lsv_Data = .Columns("Description").Hidden
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Columns("Description").Hidden = lsv_Data
            Me.Name = lss_Entry

            lss_Section = "BQ2013"
            lss_Entry = Me.Name
            lss_Key = "ProjectID"
            lsv_Data = .Columns("ProjectID").Hidden
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Columns("ProjectID").Hidden = lsv_Data
            Me.Name = lss_Entry

            lss_Section = "BQ2013"
            lss_Entry = Me.Name
            lss_Key = "ActivityID"
            lsv_Data = .Columns("ActivityID").Hidden
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Columns("ActivityID").Hidden = lsv_Data
            Me.Name = lss_Entry


            lss_Section = "BQ2013"
            lss_Entry = Me.Name
            lss_Key = "EmployeeID"
            lsv_Data = .Columns("EmployeeID").Hidden
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Columns("EmployeeID").Hidden = lsv_Data
            Me.Name = lss_Entry


        End With


        ' Column widths and positions are passed the band 0 column count, so the helpers are told
        ' how many columns to process. Row height needs only the form and grid.
        GetRegistrySettings.gp_RegistrySetColWidths(Me, Me.gridTimer, gridTimer.DisplayLayout.Bands(0).Columns.Count)

        GetRegistrySettings.gp_RegistrySetRowHeight(Me, Me.gridTimer)
        GetRegistrySettings.gp_RegistrySetColPos(Me, Me.gridTimer, gridTimer.DisplayLayout.Bands(0).Columns.Count)
        gp_RegistrySaveCombColWidths(Me.Name, Me.cmbemp)
        gp_RegistrySaveCombColWidths(Me.Name, Me.cmbProject)
        gp_RegistrySaveCombColWidths(Me.Name, Me.cmbemp)
        gp_RegistrySaveCombColWidths(Me.Name, Me.cmbActivity)

        lss_Section = "BQ2013"
        lss_Entry = Me.Name
        lss_Key = "ExpGroupBox"
        ' Stored under "ExpGroupBox", so the key differs from the control name.
        With Me.ExpandableGroupBox
            lsv_Data = .Expanded
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Expanded = lsv_Data
        End With
        Me.Name = lss_Entry

        lss_Section = "BQ2013"
        lss_Entry = Me.Name
        lss_Key = "TB"
        ' Toolbar manager visibility is stored under the key "TB".
        With Me.TB
            lsv_Data = .Visible
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .Visible = lsv_Data
        End With
        Me.Name = lss_Entry

        lss_Section = "BQ2013"
        lss_Entry = Me.Name
        lss_Key = "DockedPosition"
        ' Only the first toolbar of TBSpell has its dock position saved.
        With Me.TBSpell.Toolbars(0)
            lsv_Data = .DockedPosition
            GetRegistrySettings.gf_SaveRegSetting(lss_Section, lss_Entry, lss_Key, lsv_Data)
            .DockedPosition = lsv_Data
            Me.Name = lss_Entry
        End With
        ' Dispose comes after every read above. Clearing gi_TimerControlObject then drops the
        ' global reference to this instance.
        Me.Dispose()
        gi_TimerControlObject = Nothing
    End Sub
#End Region

#Region "Grid Events"
    ''' <summary>
    ''' Grid events are switched off first so that the grid changes made while the value is handled
    ''' do not raise AfterCellUpdate or BeforeCellUpdate again inside this handler. On Error Resume
    ''' Next lets execution continue past a failing step, so the re-enable at the end still runs.
    ''' </summary>
    Private Sub gridTimer_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridTimer.AfterCellUpdate
        On Error Resume Next
        gridTimer.EventManager.SetEnabled(GridEventIds.AfterCellUpdate, False)
        gridTimer.EventManager.SetEnabled(GridEventIds.BeforeCellUpdate, False)
        gridTimer.EventManager.AllEventsEnabled = False
        gridTimer.EventManager.AllEventsEnabled = False

        Dim lo_UltraGridRow As UltraGridRow
        lo_UltraGridRow = gridTimer.ActiveRow

        With e

            ' The key is upper-cased, so column keys match in any letter case. Each recognised
            ' column sends its canonical name and the new value, converted with CStr, to
            ' fp_FillProjectOrActivity. Other columns, such as TimeSpent or Status, are ignored.
            Select Case UCase(e.Cell.Column.Key)
                Case "PROJECTID"
                    fp_FillProjectOrActivity("ProjectID", CStr(e.Cell.Value))
                Case "ACTIVITYID"
                    fp_FillProjectOrActivity("ActivityID", CStr(e.Cell.Value))
                Case "EMPLOYEEID"
                    fp_FillProjectOrActivity("EmployeeID", CStr(e.Cell.Value))
                Case "DESCRIPTION"
                    ' Concatenating with "" makes sure the text box receives a string even when
                    ' the cell value is Nothing.
                    txtDescription.Text = e.Cell.Value & ""
                    fp_FillProjectOrActivity("Description", CStr(e.Cell.Value))
            End Select
        End With


        lo_UltraGridRow = Nothing

        ' Event raising is restored before the handler returns, so later user edits reach both
        ' cell-update handlers again.
        gridTimer.EventManager.AllEventsEnabled = True
        gridTimer.EventManager.AllEventsEnabled = True

        Exit Sub

gridTimmer_AfterCell_Update_ERR:
        gridTimer.EventManager.AllEventsEnabled = True
        gridTimer.EventManager.AllEventsEnabled = True

        ' ArgumentOutOfRangeException is passed over silently. Any other error goes to
        ' gp_ErrHandler with this handler's name, and the wait cursor is reset.
        If Err.GetException().GetType().Name.ToLower <> "argumentoutofrangeexception" Then
            Dim ll_ErrNumber As Integer
            Dim ls_ErrString As String


            With Err
                ll_ErrNumber = .Number
                ls_ErrString = ErrorToString()


                gp_ErrHandler(ll_ErrNumber, ls_ErrString, "frmTimmer_gridTimer_AfterCellUpdate", False, False)

                .Number = ll_ErrNumber

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End With
        End If

    End Sub

    ''' <summary>
    ''' Cancels the edit when an ID cell's text equals the AddNewText resource, so the add-new
    ''' placeholder never becomes the cell's value and AfterCellUpdate is not raised for it. The
    ''' Description column and all other columns are never cancelled here.
    ''' </summary>
    Private Sub gridTimer_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles gridTimer.BeforeCellUpdate
        On Error Resume Next
        Dim lo_UltraGridRow As UltraGridRow

        lo_UltraGridRow = gridTimer.ActiveRow
        Select Case UCase(e.Cell.Column.Key)
            Case "PROJECTID"
                If e.Cell.Text = My.Resources.AddNewText Then
                    e.Cancel = True
                    Exit Sub
                End If
            Case "ACTIVITYID"
                If e.Cell.Text = My.Resources.AddNewText Then
                    e.Cancel = True
                    Exit Sub
                End If
            Case "EMPLOYEEID"
                If e.Cell.Text = My.Resources.AddNewText Then
                    e.Cancel = True
                    Exit Sub
                End If
        End Select


        lo_UltraGridRow = Nothing
        Exit Sub

gridTimmer_BeforeCellUpdate_ERR:
        If Err.Number = 13 Then 'If error is empty then resume with the next line. Case of AddNew row.
            Resume Next
        End If

        ' Errors other than the type mismatch above are passed to gp_ErrHandler with this
        ' handler's name, and the cursor is set back to the default.
        Dim ll_ErrNumber As Integer
        Dim ls_ErrString As String

        With Err
            ll_ErrNumber = .Number
            ls_ErrString = ErrorToString()


            gp_ErrHandler(ll_ErrNumber, ls_ErrString, "frmTimmer_gridTimmer_BeforeCellUpdate", False, False)

            .Number = ll_ErrNumber

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End With
    End Sub

    ''' <summary>
    ''' Runs when the grid builds its layout. It sets captions, widths and visibility for each
    ''' column, binds the combo controls as value lists, and sets up the summary footer. Because the
    ''' Status value list is created only when it is missing, a second layout pass does not add it
    ''' twice.
    ''' </summary>
    Private Sub gridTimer_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridTimer.InitializeLayout
        Dim lo_UltraGridBand As UltraGridBand
        Dim ls_Key As String
        Dim lo_ValueListTimerStatus As Infragistics.Win.ValueList
        Dim lo_ValueListItemStatus As Infragistics.Win.ValueListItem

        With gridTimer.DisplayLayout.Bands(0)
            With .Columns("ProjectID")
                .Header.Caption = gs_Project_CusLabels(0)
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 80
                .Hidden = False
                .ValueList = cmbProject
            End With

            With .Columns("ActivityID")
                .Header.Caption = gs_ActivityCode_CusLabels(0)
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 80
                .ValueList = cmbActivity
            End With

            With .Columns("EmployeeID")
                .Header.Caption = gs_Employee_CusLabels(0)
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 80
                .ValueList = cmbemp
                ' EmployeeID is moved to the header position that ProjectID holds at this moment.
                .Header.VisiblePosition = gridTimer.DisplayLayout.Bands(0).Columns("ProjectID").Header.VisiblePosition
                ' With security on and gi_TimerSec(3) equal to 0, the employee column is hidden
                ' and also left out of the column chooser, so the user cannot show it again from
                ' the grid.
                If gb_SecurityOn Then
                    If gi_TimerSec(3) = 0 Then
                        .Hidden = True
                        .ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
                    End If
                End If
            End With

            With .Columns("Description")
                .Header.Caption = "Description"
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 180
                .Hidden = True
                .MaxLength = 100
            End With
            With .Columns("TimeSpent")
                .Header.Caption = "Time"
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 50
                .Hidden = False
                ' TimeSpent can be shown but never typed into. Status uses ActivateOnly plus a
                ' hand cursor, so a click activates the cell without opening an editor, and the
                ' tooltip presents it as the start/stop control.
                .CellActivation = Activation.NoEdit
            End With
            With .Columns("Status")

                .Header.Caption = ""
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 20
                .Hidden = False
                .Header.ToolTipText = "Click Start/Stop Timer"
                .CellActivation = Activation.ActivateOnly
                .CellAppearance.Cursor = System.Windows.Forms.Cursors.Hand
            End With

            ' A Status value of "OFF" is drawn with the start icon and "ON" with the stop icon.
            ' Values that match neither item get no icon from this list.
            If Not e.Layout.ValueLists.Exists("Status") Then
                lo_ValueListTimerStatus = e.Layout.ValueLists.Add("Status")
                lo_ValueListTimerStatus.DisplayStyle = ValueListDisplayStyle.DataValueAndPicture
                lo_ValueListItemStatus = lo_ValueListTimerStatus.ValueListItems.Add("OFF")
                lo_ValueListItemStatus.Appearance.Image = My.Resources.StartGridIcon
                lo_ValueListItemStatus.Appearance.ImageHAlign = HAlign.Center
                lo_ValueListItemStatus = lo_ValueListTimerStatus.ValueListItems.Add("ON")
                lo_ValueListItemStatus.Appearance.Image = My.Resources.StopGridIcon
                lo_ValueListItemStatus.Appearance.ImageHAlign = HAlign.Center
            End If
            ' Binding happens outside the Exists check, so the column is re-attached to the list
            ' on every layout pass, including passes where the list already existed.
            e.Layout.Bands(0).Columns("Status").ValueList = e.Layout.ValueLists("Status")
            With .Columns("frmHandle")
                .Header.Caption = "Handle"
                .Header.Appearance.TextHAlign = HAlign.Left
                .Width = 60
                .Hidden = True
            End With

            With .Columns("Memo")
                .Hidden = True
            End With
        End With

        gp_SetColorScheme(gridTimer, True, False, False, True, 10, 0)
        ' Sets the default row height to 18, and ResizeAllColumns then stretches all columns to
        ' the grid width, so the fixed widths above act as proportions.
        gridTimer.DisplayLayout.Override.DefaultRowHeight = 18
        gridTimer.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns


        With gridTimer.DisplayLayout.Bands(0)
            .Override.SelectTypeCell = SelectType.None
            .Override.SelectTypeCol = SelectType.None
            .Override.SelectTypeRow = SelectType.Single
        End With
        lo_UltraGridBand = gridTimer.DisplayLayout.Bands(0)

        Dim lo_Summary As SummarySettings
        ' The footer total for TimeSpent is worked out by a TimeSpent custom summary object, not a
        ' built-in aggregate. It is placed at the right, with no footer caption and a
        ' khaki-to-white gradient.
        lo_Summary = lo_UltraGridBand.Summaries.Add("TimeSpent", Infragistics.Win.UltraWinGrid.SummaryType.Custom, New TimeSpent, lo_UltraGridBand.Columns("TimeSpent"), Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn, Nothing)
        lo_Summary.DisplayFormat = "{00:00:00}"
        lo_Summary.SummaryPosition = Infragistics.Win.UltraWinGrid.SummaryPosition.Right
        With gridTimer.DisplayLayout

            .Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False
            .Override.SummaryValueAppearance.BackColor = Color.Khaki
            .Override.SummaryValueAppearance.BackColor2 = Color.White
            .Override.SummaryValueAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
            .Override.SummaryValueAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        End With
        gridTimer.DisplayLayout.Bands(0).Override.RowSelectorHeaderStyle = RowSelectorHeaderStyle.ColumnChooserButton
        gridTimer.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        ls_Key = "Memo,frmHandle,Status"
        gp_SetColumnChooser(gridTimer, ls_Key, 0)
    End Sub
#End Region

#Region "General Functions"
    ''' <summary>
    ''' Builds one row for dt from string arguments, assigning all eight columns by name, and then
    ''' appends it. If an assignment or the Add fails, for example because a column is missing or a
    ''' string does not convert to the column's type, the message is shown in a box and no row is
    ''' added.
    ''' </summary>
    Friend Sub fp_AddTimer(ByVal pProjectid As String, ByVal pActivityID As String, ByVal pDescription As String, _
                           ByVal pTime As String, ByVal pStatus As String, ByVal pfrmHandle As String, ByVal pMemo As String, _
                           ByVal pEmployeeID As String)
        Dim ldr_Row As DataRow
        Try


            ldr_Row = dt.NewRow
            ldr_Row("ProjectID") = pProjectid
            ldr_Row("ActivityID") = pActivityID
            ldr_Row("Description") = pDescription
            ldr_Row("TimeSpent") = pTime
            ldr_Row("Status") = pStatus
            ldr_Row("frmHandle") = pfrmHandle
            ldr_Row("Memo") = pMemo
            ldr_Row("EmployeeID") = pEmployeeID

            dt.Rows.Add(ldr_Row)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Default size comes from the explicit argument first, then the form's MinimumSize, then its
    ''' current size. For example, with pMinWidth 0, MinimumSize.Width 0 and Width 400, the default
    ''' width is 400.
    ''' </summary>
    Sub fp_SetFormPosition(ByRef pForm As Form, Optional ByVal pMinWidth As Integer = 0, Optional ByVal pMinHeight As Integer = 0, Optional ByVal IsMdiAlways As Boolean = False, Optional ByVal isModal As Boolean = False)
        Dim li_Left, li_Top, li_MinWidth, li_MinHeight As Integer
        If pMinWidth = 0 Then
            If pForm.MinimumSize.Width <> 0 Then
                li_MinWidth = pForm.MinimumSize.Width
            Else

                li_MinWidth = pForm.Width
            End If
        Else
            li_MinWidth = pMinWidth
        End If

        If pMinHeight = 0 Then
            If pForm.MinimumSize.Height <> 0 Then
                li_MinHeight = pForm.MinimumSize.Height
            Else

                li_MinHeight = pForm.Height

            End If
        Else
            li_MinHeight = pMinHeight
        End If


        ' A stored State of "2" maximizes the form. Any other value, or the "0" passed when no
        ' entry exists, places the form by its bounds.
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", pForm.Name, "State", "0") <> "2" Then

            ' gp_GetDefaultXY is given the form size along with the two locals, which then serve
            ' as the fallback left and top.
            gp_GetDefaultXY(pForm.Width, pForm.Height, li_Left, li_Top)
            ' For a modal form the default position is offset by frmMain's Left and Top. For
            ' example, a default of 100,50 with frmMain at 200,120 becomes 300,170.
            If isModal Then
                li_Left = li_Left + frmMain.DefInstance.Left
                li_Top = li_Top + frmMain.DefInstance.Top


            End If

            ' Each registry read falls back to the computed default passed as its fourth argument,
            ' and the result is converted with CInt. The height fallback is li_MinHeight, so the
            ' default height is the minimum height, not necessarily the current one.
            pForm.SetBounds(CInt(GetRegistrySettings.gf_GetRegSetting("BQ2013", pForm.Name, "Left", CStr(li_Left))), CInt(GetRegistrySettings.gf_GetRegSetting("BQ2013", pForm.Name, "Top", CStr(li_Top))), _
                    CInt(GetRegistrySettings.gf_GetRegSetting("BQ2013", pForm.Name, "Width", CStr(li_MinWidth))), CInt(GetRegistrySettings.gf_GetRegSetting("BQ2013", pForm.Name, "height", CStr(li_MinHeight))))
        Else
            pForm.WindowState = FormWindowState.Maximized
        End If
    End Sub
#End Region

#Region "Form Closing"
    ''' <summary>
    ''' Clearing Owner first detaches this form from any owner before the timer forms are closed.
    ''' Any exception raised while closing them is caught and discarded, so the close is not
    ''' interrupted by it.
    ''' </summary>
    Private Sub frmTimerControl_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Owner = Nothing
        Try

            ' When both flags are false, the timer forms are looked up among frmMain's MDI
            ' children. Otherwise they are looked up in Application.OpenForms, and only that
            ' branch can cancel this form's close.
            If gb_NonMdi = False And gb_TabMdi = False Then
                Dim larr_Forms() As Form

                larr_Forms = frmMain.DefInstance.MdiChildren
                For Each lo_form As Form In larr_Forms
                    If lo_form.Name.ToUpper = "FRMTIMER" Then
                        Dim lfrm_Timer As frmTimer
                        lfrm_Timer = lo_form

                        ' The main window is brought back from minimized, and each timer is made
                        ' visible and brought to the front with HideWhenClosing cleared, before it
                        ' is asked to close.
                        If frmMain.DefInstance.WindowState = FormWindowState.Minimized Then frmMain.DefInstance.WindowState = FormWindowState.Normal
                        lfrm_Timer.WindowState = FormWindowState.Normal
                        lfrm_Timer.Visible = True
                        lfrm_Timer.Opacity = 100
                        lfrm_Timer.ShowInTaskbar = True
                        lfrm_Timer.BringToFront()
                        lfrm_Timer.HideWhenClosing = False

                        lfrm_Timer.Close()
                    End If
                Next

            Else
                ' While closing, the form should cancel out if a new timer has been started
                For i As Integer = 0 To Application.OpenForms.Count - 1
                    If Application.OpenForms(i).Name.ToUpper = "FRMTIMER" Then
                        Dim lfrm_Timer As frmTimer
                        lfrm_Timer = Application.OpenForms(i)

                        lfrm_Timer.WindowState = FormWindowState.Normal
                        lfrm_Timer.Visible = True
                        lfrm_Timer.Opacity = 100
                        lfrm_Timer.ShowInTaskbar = True
                        lfrm_Timer.BringToFront()
                        lfrm_Timer.HideWhenClosing = False

                        lfrm_Timer.Close()
                        ' fi_ClosingState is checked after Close returns. CancelEnabled cancels
                        ' this form's own close, moves the timer to ClosingInprogress and stops
                        ' the scan.
                        If lfrm_Timer.fi_ClosingState = eFormState.CancelEnabled Then
                            e.Cancel = True
                            lfrm_Timer.fi_ClosingState = eFormState.ClosingInprogress
                            Return
                        End If
                        ' Closing a form removes it from OpenForms, so i is stepped back to
                        ' re-examine the same index, which now holds the next form. With [A, T1,
                        ' T2]: i=1 closes T1, leaving [A, T2], and i goes to 0 then back to 1.
                        ' Closing T2 leaves a count of 1, so i=1 triggers Exit For.
                        If (i >= Application.OpenForms.Count) Then Exit For
                        i -= 1
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
