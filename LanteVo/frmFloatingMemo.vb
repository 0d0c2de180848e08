' Shows a memo in its own window for a parent form, which is held in f_Containerform and
' identified by the upper-case name in f_ContainerName (project, client, employee, vendor or
' project centre); both must be set before Load runs. Load binds the rich text box's Rtf one way
' to a memo column of the parent's dataset, and for client, employee and vendor it copies the
' parent's record position and follows its PositionChanged events. While the box has focus, typing
' is mirrored into the parent's memo box and the fb_MemoChanged flag is set. LostFocus, and
' closing the window, write the trimmed RTF into the matching dataset row and clear the flag.
' Closing also saves the window's position and size, detaches the position handlers, and clears
' the parent's reference and floating-mode flag.
Imports System.windows.Forms.Binding

Public Class frmFloatingMemo
    ''' <summary>
    ''' Declared as Object and cast in each branch by f_ContainerName; a name matching none of the
    ''' five strings makes every branch in this class do nothing.
    ''' </summary>
    Friend f_Containerform As Object
    Friend f_ContainerName As String
    ''' <summary>
    ''' True for the whole of Load, so toolbar events raised while fonts and spell-check defaults
    ''' are applied neither mark the memo changed nor count as the user closing the toolbar.
    ''' </summary>
    Dim fb_FormLoading As Boolean
    ''' <summary>
    ''' Dirty flag set by focused typing, any key press, any toolbar click and font changes after
    ''' load; only a completed write-back in txtMemo_LostFocus clears it.
    ''' </summary>
    Dim fb_MemoChanged As Boolean
    Dim fb_isMouseDown As Boolean
    ''' <summary>
    ''' Font name, size and style are handed to gp_SpellCheckToolClick on every toolbar click or
    ''' font value change.
    ''' </summary>
    Dim ls_fontName As String = "Arial"
    Dim li_fontsize As Short = 10
    Dim fntStyle As FontStyle = Drawing.FontStyle.Regular
    Dim fbTBSpellChangedByCode As Boolean = False

    Private Sub frmFloatingMemo_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Flushes a pending edit before closing by calling the LostFocus handler directly;
            ' that handler never reads its sender or event arguments, so Nothing is enough.
            If fb_MemoChanged Then
                txtMemo_LostFocus(Nothing, Nothing)
            End If

            ' Geometry is stored under the fixed key "BQ2013" plus the form's Name, so every
            ' floating memo window shares one saved entry.
            gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
            gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
            gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
            gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)

            ' Only the client, employee and vendor branches subscribed to PositionChanged in Load,
            ' so only they unsubscribe; otherwise the parent's binding manager would keep calling
            ' fp_UpdatePosition on this closed form.
            If f_ContainerName = "FRMPROJECT" Then
                ' Clearing the parent's reference and its floating flag hands memo editing back to
                ' the parent form.
                DirectCast(f_Containerform, frmProject).f_FloatingMemo = Nothing
                DirectCast(f_Containerform, frmProject).fb_IsMemoInFloatingMode = False
            ElseIf f_ContainerName = "FRMCLIENT" Then
                RemoveHandler DirectCast(f_Containerform, frmClient).txtCliMemo.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                DirectCast(f_Containerform, frmClient).f_FloatingMemo = Nothing
                DirectCast(f_Containerform, frmClient).fb_IsMemoInFloatingMode = False
            ElseIf f_ContainerName = "FRMEMP" Then
                RemoveHandler DirectCast(f_Containerform, frmEmp).txtMemo.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                DirectCast(f_Containerform, frmEmp).f_FloatingMemo = Nothing
                DirectCast(f_Containerform, frmEmp).fb_IsMemoInFloatingMode = False
            ElseIf f_ContainerName = "FRMVENDOR" Then
                RemoveHandler DirectCast(f_Containerform, frmVendor).txtVendorID.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                DirectCast(f_Containerform, frmVendor).f_FloatingMemo = Nothing
                DirectCast(f_Containerform, frmVendor).fb_IsMemoInFloatingMode = False
            ElseIf f_ContainerName = "FRMPROJECTCENTER" Then
                DirectCast(f_Containerform, frmProjectCenter).f_FloatingMemo = Nothing
                DirectCast(f_Containerform, frmProjectCenter).fb_IsMemoInFloatingMode = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' An exception at any step skips the rest of Load silently, leaving the memo unbound or the
    ''' window unplaced.
    ''' </summary>
    Private Sub frmFloatingMemo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            fb_FormLoading = True
            gp_GlobalMemoFontSettings(txtMemo, TBSpell)

            If f_ContainerName = "FRMPROJECT" Then
                Dim MemotextProjMemo As System.Windows.Forms.Binding
                ' Update mode Never means edits never flow back through the binding;
                ' txtMemo_LostFocus does that write by hand. The last argument makes a null value
                ' show as an empty string, and gp_subSetRTFFormat handles each value as it is
                ' pushed into the control. With no position copied, the first row (position 0) is
                ' shown, matching the Rows(0) write-back.
                MemotextProjMemo = New System.Windows.Forms.Binding("Rtf", DirectCast(f_Containerform, frmProject).f_dsProject.Tables("Project"), "ProjectMemo", True, System.Windows.Forms.DataSourceUpdateMode.Never, "")
                AddHandler MemotextProjMemo.Format, AddressOf gp_subSetRTFFormat
                txtMemo.DataBindings.Add(MemotextProjMemo)
                Me.Text = gs_Project_CusLabels(0) & " Memo"

            ElseIf f_ContainerName = "FRMCLIENT" Then
                Dim cliMemoBinding As System.Windows.Forms.Binding
                cliMemoBinding = New System.Windows.Forms.Binding("Rtf", DirectCast(f_Containerform, frmClient).dsClient.Tables("Clients"), "ClientMemo", True, System.Windows.Forms.DataSourceUpdateMode.Never, "")
                AddHandler cliMemoBinding.Format, AddressOf gp_subSetRTFFormat
                txtMemo.DataBindings.Add(cliMemoBinding)
                ' The position can be copied only after the binding is added, because this form's
                ' own binding manager exists only from then on. Example: a parent showing record 3
                ' makes this box show record 3 as well.
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmClient).txtCliMemo.DataBindings(0).BindingManagerBase.Position
                ' Navigating records in the parent then moves the memo through fp_UpdatePosition.
                AddHandler DirectCast(f_Containerform, frmClient).txtCliMemo.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                Me.Text = gs_Client_CusLabels(0) & " Memo"

            ElseIf f_ContainerName = "FRMEMP" Then
                Dim memoEmpBinding As System.Windows.Forms.Binding
                memoEmpBinding = New System.Windows.Forms.Binding("Rtf", DirectCast(f_Containerform, frmEmp).f_dsEmp.Tables("Employee"), "EmpMemo", True, System.Windows.Forms.DataSourceUpdateMode.Never, "")
                AddHandler memoEmpBinding.Format, AddressOf gp_subSetRTFFormat
                txtMemo.DataBindings.Add(memoEmpBinding)
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmEmp).txtMemo.DataBindings(0).BindingManagerBase.Position
                AddHandler DirectCast(f_Containerform, frmEmp).txtMemo.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                Me.Text = gs_Employee_CusLabels(0) & " Memo"

            ElseIf f_ContainerName = "FRMVENDOR" Then
                Dim memoEmpBinding As System.Windows.Forms.Binding
                memoEmpBinding = New System.Windows.Forms.Binding("Rtf", DirectCast(f_Containerform, frmVendor).f_dsVendor.Tables("Vendor"), "EmpMemo", True, System.Windows.Forms.DataSourceUpdateMode.Never, "")
                AddHandler memoEmpBinding.Format, AddressOf gp_subSetRTFFormat
                txtMemo.DataBindings.Add(memoEmpBinding)
                ' The vendor memo follows the binding manager behind txtVendorID, because that is
                ' the control whose position this branch reads and tracks.
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmVendor).txtVendorID.DataBindings(0).BindingManagerBase.Position
                AddHandler DirectCast(f_Containerform, frmVendor).txtVendorID.DataBindings(0).BindingManagerBase.PositionChanged, AddressOf fp_UpdatePosition
                Me.Text = gs_Vendor_CusLabels(0) & " Memo"

            ElseIf f_ContainerName = "FRMPROJECTCENTER" Then
                Dim MemotextProjMemo As System.Windows.Forms.Binding
                MemotextProjMemo = New System.Windows.Forms.Binding("Rtf", DirectCast(f_Containerform, frmProjectCenter).f_dsProject.Tables("Project"), "ProjectMemo", True, System.Windows.Forms.DataSourceUpdateMode.Never, "")
                AddHandler MemotextProjMemo.Format, AddressOf gp_subSetRTFFormat
                txtMemo.DataBindings.Add(MemotextProjMemo)
                Me.Text = gs_Project_CusLabels(0) & " Memo"
            End If

            gp_SetFormPosition(Me, 0, 0, False, True)

            g_objAutoComp.Reload()
            ' Lets queued window messages from binding and auto-complete reload run before the
            ' spell-check defaults are applied.
            System.Windows.Forms.Application.DoEvents()
            gp_SetSpellCheckDefaults(Me.txtMemo)
            fb_FormLoading = False

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Handler for the parent's PositionChanged; it takes no arguments, which Visual Basic's
    ''' relaxed delegate conversion allows. Project branches are absent because they never
    ''' subscribe.
    ''' </summary>
    Public Sub fp_UpdatePosition()
        Try
            If f_ContainerName = "FRMCLIENT" Then
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmClient).txtCliMemo.DataBindings(0).BindingManagerBase.Position
            ElseIf f_ContainerName = "FRMEMP" Then
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmEmp).txtMemo.DataBindings(0).BindingManagerBase.Position
            ElseIf f_ContainerName = "FRMVENDOR" Then
                txtMemo.DataBindings(0).BindingManagerBase.Position = DirectCast(f_Containerform, frmVendor).txtVendorID.DataBindings(0).BindingManagerBase.Position
            End If
        Catch ex As Exception
        End Try
    End Sub
    

    ''' <summary>
    ''' Friend so the close handler can flush through it. Client, employee and vendor rows are found
    ''' with Select on the parent's ID text, with single quotes doubled for the filter (O'Neil
    ''' becomes O''Neil). An empty result makes (0) throw, and the Catch exits before the flag is
    ''' reset, so the next LostFocus tries again.
    ''' </summary>
    Friend Sub txtMemo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.LostFocus
        Try
            If fb_MemoChanged Then
                If f_ContainerName = "FRMPROJECT" Then
                    DirectCast(f_Containerform, frmProject).txtMemo.Text = txtMemo.Text
                    ' Project memos are always written to the table's first row, the same row the
                    ' binding shows.
                    DirectCast(f_Containerform, frmProject).f_dsProject.Tables("Project").Rows(0).Item("ProjectMemo") = txtMemo.Rtf.Trim
                ElseIf f_ContainerName = "FRMCLIENT" Then
                    DirectCast(f_Containerform, frmClient).txtCliMemo.Text = txtMemo.Text
                    DirectCast(f_Containerform, frmClient).dsClient.Tables("Clients").Select("ClientID='" & DirectCast(f_Containerform, frmClient).txtCliID.Text.Trim.Replace("'", "''") & "'")(0).Item("ClientMemo") = txtMemo.Rtf.Trim
                    ' Expands the parent's memo group box so that the copied text is visible
                    ' there.
                    If Not DirectCast(f_Containerform, frmClient).ExpandableGroupBoxMemo.Expanded Then
                        DirectCast(f_Containerform, frmClient).ExpandableGroupBoxMemo.Expanded = True
                    End If
                ElseIf f_ContainerName = "FRMEMP" Then
                    DirectCast(f_Containerform, frmEmp).txtMemo.Text = txtMemo.Text
                    DirectCast(f_Containerform, frmEmp).f_dsEmp.Tables("Employee").Select("EmployeeID='" & DirectCast(f_Containerform, frmEmp).txtEmpID.Text.Trim.Replace("'", "''") & "'")(0).Item("EmpMemo") = txtMemo.Rtf.Trim
                    If Not DirectCast(f_Containerform, frmEmp).ExpandableGroupBoxMemo.Expanded Then
                        DirectCast(f_Containerform, frmEmp).ExpandableGroupBoxMemo.Expanded = True
                    End If
                ElseIf f_ContainerName = "FRMVENDOR" Then
                    ' The vendor branch copies Rtf rather than Text, so formatting reaches the
                    ' parent box.
                    DirectCast(f_Containerform, frmVendor).txtMemo.Rtf = txtMemo.Rtf
                    DirectCast(f_Containerform, frmVendor).f_dsVendor.Tables("Vendor").Select("EmployeeID='" & DirectCast(f_Containerform, frmVendor).txtVendorID.Text.Trim.Replace("'", "''") & "'")(0).Item("EmpMemo") = txtMemo.Rtf.Trim
                    If Not DirectCast(f_Containerform, frmVendor).ExpandableGroupBoxMemo.Expanded Then
                        DirectCast(f_Containerform, frmVendor).ExpandableGroupBoxMemo.Expanded = True
                    End If
                ElseIf f_ContainerName = "FRMPROJECTCENTER" Then
                    DirectCast(f_Containerform, frmProjectCenter).txtMemo.Text = txtMemo.Text
                    DirectCast(f_Containerform, frmProjectCenter).f_dsProject.Tables("Project").Rows(0).Item("ProjectMemo") = txtMemo.Rtf.Trim
                End If
                ' Reached only after the write succeeded; any failure leaves the memo marked
                ' changed.
                fb_MemoChanged = False
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub txtMemo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.TextChanged
        Try
            ' The Focused test keeps changes that come from binding, such as loading or moving to
            ' another record, from being mirrored or marked as edits.
            If txtMemo.Focused Then
                If f_ContainerName = "FRMPROJECT" Then
                    DirectCast(f_Containerform, frmProject).txtMemo.Text = txtMemo.Text
                ElseIf f_ContainerName = "FRMCLIENT" Then
                    DirectCast(f_Containerform, frmClient).txtCliMemo.Text = txtMemo.Text
                ElseIf f_ContainerName = "FRMEMP" Then
                    DirectCast(f_Containerform, frmEmp).txtMemo.Text = txtMemo.Text
                ElseIf f_ContainerName = "FRMVENDOR" Then
                    DirectCast(f_Containerform, frmVendor).txtMemo.Text = txtMemo.Text
                ElseIf f_ContainerName = "FRMPROJECTCENTER" Then
                    DirectCast(f_Containerform, frmProjectCenter).txtMemo.Text = txtMemo.Text
                End If

                fb_MemoChanged = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TBSpell_PropertyChanged(ByVal sender As Object, ByVal e As Infragistics.Win.PropertyChangedEventArgs) Handles TBSpell.PropertyChanged
        ' Reacts only to a Visible change made outside Load; when the toolbar ends up hidden, the
        ' global gbTBSpellClosedByUser records it.
        If Not fb_FormLoading AndAlso Not fbTBSpellChangedByCode AndAlso e.ChangeInfo.FindTrigger(Nothing).PropId.ToString = "Visible" Then
            If Not TBSpell.Toolbars(0).Visible Then
                gbTBSpellClosedByUser = True
            End If
        End If
        ' Reset after every notification, whether or not it was acted on.
        fbTBSpellChangedByCode = False
    End Sub

    Private Sub TBSpell_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TBSpell.ToolClick
        ' Set before the tool runs, so the memo counts as changed even if the action throws.
        fb_MemoChanged = True
        Try
            gp_SpellCheckToolClick(sender, e, txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TBSpell_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles TBSpell.ToolValueChanged
        Try
            Select Case e.Tool.Key
                ' Font size and font list changes reuse the click logic by wrapping the tool in a
                ' synthetic click event with no sender.
                Case "kFontSize", "kFontList"

                    Dim tdummyTool As New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(e.Tool, Nothing)
                    gp_SpellCheckToolClick(Nothing, tdummyTool, txtMemo, TBSpell, fntStyle, ls_fontName, li_fontsize)
                    ' Font values set during Load are not user edits.
                    If Not fb_FormLoading Then
                        fb_MemoChanged = True
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtMemo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMemo.KeyDown
        ' Every key counts as an edit, arrow keys included, after auto-complete has traced it.
        g_objAutoComp.cf_traceKey(txtMemo, e)
        fb_MemoChanged = True
    End Sub

    Private Sub txtMemo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseDown
        fb_isMouseDown = True
    End Sub

    Private Sub txtMemo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMemo.MouseUp
        fb_isMouseDown = False
    End Sub


    Private Sub txtMemo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemo.SelectionChanged
        ' Toolbar refresh is skipped while the mouse button is held during a drag selection; it
        ' resumes on the next selection change after MouseUp.
        If Not fb_isMouseDown Then
            gp_RTBSelectionChanged(sender, e, sender, TBSpell)
        End If
    End Sub

End Class
