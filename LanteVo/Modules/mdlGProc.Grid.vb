Option Strict Off
Option Explicit On

Imports System.Globalization
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' Grid, combo, toolbar and window helpers shared by the screens: colours and layout of grids,
''' summaries, key handling in drop-downs, searching, the export to a spreadsheet file, form
''' positions and the status-bar confirmation.
''' </summary>
Partial Module mdlGProc

#Region "Grid look"
    ''' <summary>
    ''' The program's grid colours: header in the form colour (bold when pbBoldHeader), row
    ''' selectors, alternate row shading and a highlighted active row.
    ''' </summary>
    Public Sub gp_SetColorScheme(ByVal pGrid As Object, ByVal pbBoldHeader As Boolean, ByVal pbRowSelectors As Boolean, Optional ByVal pbAlternateRows As Boolean = True, Optional ByVal pbHighlightActiveRow As Boolean = True, Optional ByVal piFontSize As Integer = 10, Optional ByVal piBand As Integer = 0)
        Dim lGrid As UltraGridBase = TryCast(pGrid, UltraGridBase)
        If lGrid Is Nothing Then Exit Sub
        With lGrid.DisplayLayout.Override
            .HeaderAppearance.BackColor = gc_FormColor
            .HeaderAppearance.FontData.Bold = If(pbBoldHeader, DefaultableBoolean.True, DefaultableBoolean.False)
            If pbRowSelectors Then .RowSelectors = DefaultableBoolean.True
            If pbAlternateRows Then .RowAlternateAppearance.BackColor = Color.FromArgb(240, 244, 250)
            If pbHighlightActiveRow Then
                .ActiveRowAppearance.BackColor = SystemColors.Highlight
                .ActiveRowAppearance.ForeColor = SystemColors.HighlightText
            End If
        End With
    End Sub

    ''' <summary>The common layout of a grid being initialised: scrolling, header sort, column sizing.</summary>
    Public Sub gp_SetGridlayout(ByVal e As InitializeLayoutEventArgs, ByVal pbSortMulti As Boolean)
        e.Layout.ScrollBounds = ScrollBounds.ScrollToFill
        e.Layout.Override.HeaderClickAction = If(pbSortMulti, HeaderClickAction.SortMulti, HeaderClickAction.SortSingle)
        e.Layout.Override.AllowColSizing = AllowColSizing.Free
    End Sub

    ''' <summary>
    ''' Sum summaries under the comma-separated columns; those listed in psCurrencyColumns show as
    ''' amounts. pbHideCaption hides the footer caption.
    ''' </summary>
    Public Sub gp_SetGridSummary(ByVal psColumns As String, ByVal pGrid As Object, ByVal pbHideCaption As Boolean, ByVal psCurrencyColumns As String)
        Dim lGrid As UltraGridBase = TryCast(pGrid, UltraGridBase)
        If lGrid Is Nothing Then Exit Sub
        Dim la_Currency As New List(Of String)(psCurrencyColumns.ToUpper.Split(","c))
        With lGrid.DisplayLayout.Bands(0)
            For Each ls_Col As String In psColumns.Split(","c)
                ls_Col = ls_Col.Trim
                If ls_Col = "" OrElse Not .Columns.Exists(ls_Col) Then Continue For
                Try
                    Dim lSum As SummarySettings = .Summaries.Add("Sum" & ls_Col, SummaryType.Sum, Nothing, .Columns(ls_Col), SummaryPosition.UseSummaryPositionColumn, .Columns(ls_Col))
                    lSum.DisplayFormat = If(la_Currency.Contains(ls_Col.ToUpper), "{0:c}", "{0:#,##0.00}")
                Catch ex As Exception
                End Try
            Next
        End With
        If pbHideCaption Then lGrid.DisplayLayout.Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
    End Sub

    ''' <summary>Shows the given row of a list (the "add new" line) in bold.</summary>
    Public Sub gp_SetFirstRowStyle(ByVal pGrid As Object, ByVal piRow As Integer, ByVal psText As String)
        Dim lGrid As UltraGridBase = TryCast(pGrid, UltraGridBase)
        If lGrid Is Nothing OrElse lGrid.Rows.Count <= piRow Then Exit Sub
        Dim lRow As UltraGridRow = lGrid.Rows(piRow)
        If lRow.Cells(0).Text = psText OrElse lRow.Cells(lGrid.DisplayLayout.Bands(0).Columns(0).Key).Text = psText OrElse psText = "" Then
            lRow.Appearance.FontData.Bold = DefaultableBoolean.True
        End If
    End Sub

    ''' <summary>Keeps the comma-separated columns of the band out of the column chooser.</summary>
    Public Sub gp_SetColumnChooser(ByVal pGrid As UltraGrid, ByVal psColumns As String, ByVal piBand As Integer)
        With pGrid.DisplayLayout.Bands(piBand)
            For Each ls_Col As String In psColumns.Split(","c)
                If ls_Col.Trim <> "" AndAlso .Columns.Exists(ls_Col.Trim) Then .Columns(ls_Col.Trim).ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
            Next
        End With
    End Sub

    ''' <summary>Sizes and titles the column chooser before it opens.</summary>
    Public Sub gp_CustomizeColChooserDialog(ByVal e As BeforeColumnChooserDisplayedEventArgs, ByVal piWidth As Integer, ByVal psFormName As String)
        Try
            Dim lo As Object = e
            lo.Dialog.Width = piWidth
            lo.Dialog.Text = "Field Chooser"
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Keys and selection"
    ''' <summary>Drop-down keys in a combo: typing opens the list (pbDropDown), Enter and Escape close it.</summary>
    Public Sub gp_ddkeyup(ByVal e As KeyEventArgs, ByVal pCombo As Object, ByVal pbDropDown As Boolean)
        Dim lCombo As UltraCombo = TryCast(pCombo, UltraCombo)
        If lCombo Is Nothing Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Escape, Keys.Tab
                If lCombo.IsDroppedDown Then lCombo.PerformAction(UltraComboAction.CloseDropdown)
            Case Keys.F4
                lCombo.PerformAction(If(lCombo.IsDroppedDown, UltraComboAction.CloseDropdown, UltraComboAction.Dropdown))
            Case Keys.A To Keys.Z, Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                If pbDropDown AndAlso Not lCombo.IsDroppedDown AndAlso Not e.Control AndAlso Not e.Alt Then lCombo.PerformAction(UltraComboAction.Dropdown)
        End Select
    End Sub

    ''' <summary>
    ''' Type-ahead in a grid cell whose list is pList: opens the list and moves to the first row
    ''' whose value starts with the prefix and the typed text.
    ''' </summary>
    Public Sub gp_ddkeyup2(ByVal pKeyCode As Keys, ByVal pList As Object, ByVal pGrid As UltraGrid, ByVal psPrefix As String)
        Dim lList As UltraGridBase = TryCast(pList, UltraGridBase)
        If lList Is Nothing OrElse pGrid.ActiveCell Is Nothing Then Exit Sub
        Dim ls_Text As String = (psPrefix & pGrid.ActiveCell.Text).ToUpper
        If ls_Text = "" Then Exit Sub
        If Not pGrid.ActiveCell.DroppedDown Then pGrid.ActiveCell.DroppedDown = True
        For i As Integer = 0 To lList.Rows.Count - 1
            If lList.Rows(i).Cells(0).Text.ToUpper.StartsWith(ls_Text) Then
                lList.ActiveRow = lList.Rows(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Up, Down and Enter move between the rows of a grid, keeping the column.</summary>
    Public Sub gp_GridNavigation(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim lGrid As UltraGrid = TryCast(sender, UltraGrid)
        If lGrid Is Nothing OrElse lGrid.ActiveRow Is Nothing OrElse e.Control OrElse e.Alt Then Exit Sub
        Dim li_Step As Integer
        Select Case e.KeyCode
            Case Keys.Up : li_Step = -1
            Case Keys.Down, Keys.Enter : li_Step = 1
            Case Else : Exit Sub
        End Select
        Dim li_New As Integer = lGrid.ActiveRow.Index + li_Step
        If li_New < 0 OrElse li_New >= lGrid.Rows.Count Then Exit Sub
        Dim ls_Key As String = If(lGrid.ActiveCell Is Nothing, "", lGrid.ActiveCell.Column.Key)
        lGrid.PerformAction(UltraGridAction.ExitEditMode)
        lGrid.ActiveRow = lGrid.Rows(li_New)
        If ls_Key <> "" Then lGrid.ActiveCell = lGrid.ActiveRow.Cells(ls_Key)
        e.Handled = True
    End Sub

    ''' <summary>Selects the active row when nothing is selected.</summary>
    Public Sub gp_AutoSelectActiveRow(ByVal pGrid As UltraGrid)
        If pGrid.Selected.Rows.Count = 0 AndAlso pGrid.ActiveRow IsNot Nothing Then pGrid.ActiveRow.Selected = True
    End Sub

    ''' <summary>Selects every row the grid shows.</summary>
    Public Sub gp_SelectAll(ByVal pGrid As UltraGrid)
        Dim li As Integer = 0
        Do
            Dim lRow As UltraGridRow = pGrid.Rows.GetRowAtVisibleIndex(li)
            If lRow Is Nothing Then Exit Do
            lRow.Selected = True
            li += 1
        Loop
    End Sub

    ''' <summary>Finds the next row whose listed columns hold the search box's text; True when found.</summary>
    Public Function gp_FindRow(ByVal pGrid As UltraGrid, ByVal pSearch As TextBoxTool, ByVal ps1 As String, ByVal ps2 As String, ByVal ps3 As String, ByVal ps4 As String, ByVal ps5 As String) As Boolean
        Dim la As New List(Of String)
        For Each ls As String In New String() {ps1, ps2, ps3, ps4, ps5}
            If ls <> "" Then la.Add(ls)
        Next
        Return New clsCustomizeGridControl().SearchInGrid(pGrid, pSearch.Text.Trim, False, la.ToArray)
    End Function

    ''' <summary>Selects the combo row whose column equals (or, unless pbExact, starts with) the text; True when found.</summary>
    Public Function gp_SearchCombo(ByVal psText As String, ByVal pCombo As UltraCombo, ByVal psColumn As String, ByVal pbExact As Boolean, ByVal pbDropDown As Boolean, ByVal pbSilent As Boolean) As Boolean
        For i As Integer = 0 To pCombo.Rows.Count - 1
            Dim ls As String = pCombo.Rows(i).Cells(psColumn).Text
            If String.Equals(ls, psText, StringComparison.OrdinalIgnoreCase) OrElse (Not pbExact AndAlso ls.StartsWith(psText, StringComparison.OrdinalIgnoreCase)) Then
                pCombo.SelectedRow = pCombo.Rows(i)
                If pbDropDown Then pCombo.PerformAction(UltraComboAction.Dropdown)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Lets only number keys (digits, sign, decimal point, editing keys) through; others become 0.</summary>
    Public Sub gp_DoNumKeyPress(ByVal pControl As Object, ByRef pKeyAscii As Short)
        Dim lc As Char = ChrW(pKeyAscii)
        Dim ls_Dec As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        If pKeyAscii < 32 OrElse Char.IsDigit(lc) OrElse lc = "-"c Then Exit Sub
        If CStr(lc) = ls_Dec Then
            Dim ls_Text As String = ""
            Try
                ls_Text = CStr(pControl.Text)
            Catch ex As Exception
            End Try
            If Not ls_Text.Contains(ls_Dec) Then Exit Sub
        End If
        pKeyAscii = 0
    End Sub
#End Region

#Region "Export and outside programs"
    ''' <summary>
    ''' Writes the rows and columns the grid shows to a CSV file (which a spreadsheet opens) in the
    ''' temporary folder; returns its name, or "" when there is nothing to write.
    ''' </summary>
    Public Function gp_SendToExcel(ByVal pGrid As UltraGrid) As String
        If pGrid Is Nothing Then Return ""
        Dim la_Cols As New SortedList(Of Integer, UltraGridColumn)
        With pGrid.DisplayLayout.Bands(0)
            For i As Integer = 0 To .Columns.Count - 1
                If Not .Columns(i).Hidden Then la_Cols.Add(.Columns(i).Header.VisiblePosition * 1000 + i, .Columns(i))
            Next
        End With
        If la_Cols.Count = 0 Then Return ""
        Dim lsb As New Text.StringBuilder
        lsb.AppendLine(String.Join(",", la_Cols.Values.Select(Function(c) ff_Csv(If(c.Header.Caption <> "", c.Header.Caption, c.Key)))))
        Dim li As Integer = 0
        Do
            Dim lRow As UltraGridRow = pGrid.Rows.GetRowAtVisibleIndex(li)
            If lRow Is Nothing Then Exit Do
            lsb.AppendLine(String.Join(",", la_Cols.Values.Select(Function(c) ff_Csv(lRow.Cells(c.Key).Text))))
            li += 1
        Loop
        Dim ls_File As String = IO.Path.Combine(IO.Path.GetTempPath, pGrid.FindForm.Name & "_" & Now.ToString("yyyyMMddHHmmss") & ".csv")
        IO.File.WriteAllText(ls_File, lsb.ToString, New Text.UTF8Encoding(True))
        Return ls_File
    End Function

    Private Function ff_Csv(ByVal ps As String) As String
        ps = If(ps, "")
        If ps.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then Return """" & ps.Replace("""", """""") & """"
        Return ps
    End Function

    ''' <summary>Opens a file or web address with the program the system has for it.</summary>
    Public Sub gp_Navigate(ByVal pForm As Form, ByVal psTarget As String)
        Try
            gp_RunProcess(psTarget)
        Catch ex As Exception
            MessageBox.Show("The file was saved as " & psTarget & "." & vbCrLf & ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>Opens a document or web address with the system's opener (xdg-open where there is no Windows shell); says so when the system has nothing that opens it.</summary>
    Public Sub gp_RunProcess(ByVal psTarget As String)
        If psTarget Is Nothing OrElse psTarget.Trim = "" Then Exit Sub
        Try
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' xdg-open ends at once with a code other than 0 (3: no program opens it); a
                ' program it starts may keep it running, so it is waited for only briefly.
                Dim lo_Opener As Process = Process.Start(New ProcessStartInfo("xdg-open", """" & psTarget.Trim.Replace("""", "\""") & """") With {.UseShellExecute = False})
                If lo_Opener.WaitForExit(3000) AndAlso lo_Opener.ExitCode <> 0 Then Throw New Exception("xdg-open ended with code " & lo_Opener.ExitCode & ".")
            Else
                Process.Start(New ProcessStartInfo(psTarget.Trim) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            MessageBox.Show(psTarget.Trim & " could not be opened: no program on this computer opens it." & vbCrLf & ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region

#Region "Windows"
    ''' <summary>
    ''' Restores a form's saved bounds (BQ2013\form\Left, Top, Width, Height) or its maximized
    ''' State "2". Without saved values it is centred (gp_GetDefaultXY; a modal form relative to
    ''' the main window) at its minimum size: piMinWidth/piMinHeight when not 0, else the form's
    ''' MinimumSize, else its size (as the timer control's own copy, fp_SetFormPosition, does).
    ''' </summary>
    Public Sub gp_SetFormPosition(ByVal pForm As Form, Optional ByVal piMinWidth As Integer = 0, Optional ByVal piMinHeight As Integer = 0, Optional ByVal pbMdiAlways As Boolean = False, Optional ByVal pbModal As Boolean = False)
        Dim li_MinWidth As Integer = If(piMinWidth <> 0, piMinWidth, If(pForm.MinimumSize.Width <> 0, pForm.MinimumSize.Width, pForm.Width))
        Dim li_MinHeight As Integer = If(piMinHeight <> 0, piMinHeight, If(pForm.MinimumSize.Height <> 0, pForm.MinimumSize.Height, pForm.Height))
        If gf_GetRegSetting("BQ2013", pForm.Name, "State", "0") = "2" Then
            pForm.WindowState = FormWindowState.Maximized
            Exit Sub
        End If
        Dim li_Left, li_Top As Integer
        gp_GetDefaultXY(pForm.Width, pForm.Height, li_Left, li_Top)
        Dim lMain As Form = Application.OpenForms("frmMain")
        If pbModal AndAlso lMain IsNot Nothing AndAlso lMain IsNot pForm Then
            li_Left += lMain.Left
            li_Top += lMain.Top
        End If
        pForm.StartPosition = FormStartPosition.Manual
        pForm.SetBounds(ff_RegInt(pForm.Name, "Left", li_Left), ff_RegInt(pForm.Name, "Top", li_Top), ff_RegInt(pForm.Name, "Width", li_MinWidth), ff_RegInt(pForm.Name, "Height", li_MinHeight))
    End Sub

    ''' <summary>
    ''' The top-left corner that centres a window of the given size in the main window (relative
    ''' to it), or on the primary screen when the main window is not open.
    ''' </summary>
    Public Sub gp_GetDefaultXY(ByVal piWidth As Integer, ByVal piHeight As Integer, ByRef piLeft As Integer, ByRef piTop As Integer)
        Dim lMain As Form = Application.OpenForms("frmMain")
        Dim lArea As Rectangle = If(lMain Is Nothing, Screen.PrimaryScreen.WorkingArea, New Rectangle(Point.Empty, lMain.ClientSize))
        piLeft = lArea.Left + Math.Max(0, (lArea.Width - piWidth) \ 2)
        piTop = lArea.Top + Math.Max(0, (lArea.Height - piHeight) \ 2)
    End Sub

    ''' <summary>Places a window at its saved place when that lies on the screen, else centres it there.</summary>
    Public Sub gp_setFormLocation(ByVal pForm As Form, ByVal pScreen As Screen)
        Dim ls_Left As String = gf_GetRegSetting("BQ2013", pForm.Name, "Left", "")
        Dim ls_Top As String = gf_GetRegSetting("BQ2013", pForm.Name, "Top", "")
        pForm.StartPosition = FormStartPosition.Manual
        If IsNumeric(ls_Left) AndAlso IsNumeric(ls_Top) AndAlso pScreen.WorkingArea.Contains(CInt(ls_Left), CInt(ls_Top)) Then
            pForm.Location = New Point(CInt(ls_Left), CInt(ls_Top))
        Else
            pForm.Location = New Point(pScreen.WorkingArea.Left + Math.Max(0, (pScreen.WorkingArea.Width - pForm.Width) \ 2), pScreen.WorkingArea.Top + Math.Max(0, (pScreen.WorkingArea.Height - pForm.Height) \ 2))
        End If
    End Sub

    ''' <summary>The saved bounds of a window, or the default size centred on the primary screen.</summary>
    Public Sub gp_GetSetFormBounds(ByVal pForm As Form, ByRef piX As Integer, ByRef piY As Integer, ByRef piHeight As Integer, ByRef piWidth As Integer, ByVal piDefaultHeight As Integer, ByVal piDefaultWidth As Integer)
        Dim lArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        piHeight = ff_RegInt(pForm.Name, "Height", Math.Min(piDefaultHeight, lArea.Height))
        piWidth = ff_RegInt(pForm.Name, "Width", Math.Min(piDefaultWidth, lArea.Width))
        piX = ff_RegInt(pForm.Name, "Left", lArea.Left + Math.Max(0, (lArea.Width - piWidth) \ 2))
        piY = ff_RegInt(pForm.Name, "Top", lArea.Top + Math.Max(0, (lArea.Height - piHeight) \ 2))
    End Sub

    ''' <summary>
    ''' Shows again, at the front and in its place, a window whose owner was taken away. Mono moves
    ''' such a window into a hidden holder window of its own, where it is seen no more though
    ''' Visible: under X it is put back on the desktop first, through Mono's own X calls. The window
    ''' manager places it anew when it is shown, so it is moved back (Mono skips a move to where it
    ''' believes the window already is).
    ''' </summary>
    Public Sub gp_ShowUnownedForm(ByVal pForm As Form)
        Const lf As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
        Dim lt_X11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim lt_Hwnd As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        Dim lp As Point = pForm.Location
        Try
            If lt_X11 IsNot Nothing AndAlso lt_Hwnd IsNot Nothing AndAlso lt_X11.GetField("DisplayHandle", lf).GetValue(Nothing) <> IntPtr.Zero Then
                Dim lo_Hwnd As Object = lt_Hwnd.GetMethod("ObjectFromHandle", lf).Invoke(Nothing, New Object() {pForm.Handle})
                lt_X11.GetMethod("XReparentWindow", lf).Invoke(Nothing, New Object() {lt_X11.GetField("DisplayHandle", lf).GetValue(Nothing), lt_Hwnd.GetField("whole_window", lf).GetValue(lo_Hwnd), lt_X11.GetField("RootWindow", lf).GetValue(Nothing), pForm.Left, pForm.Top})
            End If
        Catch ex As Exception
        End Try
        If pForm.WindowState = FormWindowState.Minimized Then pForm.WindowState = FormWindowState.Normal
        pForm.Hide()
        pForm.Show()
        pForm.Location = New Point(lp.X + 1, lp.Y)
        pForm.Location = lp
        pForm.BringToFront()
        pForm.Activate()
    End Sub

    Private Function ff_RegInt(ByVal psSection As String, ByVal psKey As String, ByVal piDefault As Integer) As Integer
        Dim ls As String = gf_GetRegSetting("BQ2013", psSection, psKey, "")
        Return If(IsNumeric(ls), CInt(ls), piDefault)
    End Function

    ''' <summary>
    ''' Hides the tools a user may not use (disabled ones) when the user chose to hide features
    ''' without access, unless pbShowAll.
    ''' </summary>
    Public Sub gp_HideToolBarTools(ByVal pTB As UltraToolbarsManager, ByVal pbShowAll As Boolean)
        If pTB Is Nothing Then Exit Sub
        Dim lb_Hide As Boolean = Not pbShowAll AndAlso gb_HideFeaturesThatIDontHaveAccess AndAlso gb_SecurityOn AndAlso gs_UserID.Trim.ToUpper <> "SUPERVISOR"
        For i As Integer = 0 To pTB.Tools.Count - 1
            With pTB.Tools(i).SharedProps
                If lb_Hide AndAlso Not .Enabled Then .Visible = False
            End With
        Next
    End Sub

    ''' <summary>Saves (pbLoad False) or restores the visibility and docking of the main window's toolbars.</summary>
    Public Sub gp_LoadSaveToolbar(ByVal pForm As frmMain, ByVal pbLoad As Boolean)
        Try
            Dim lTB As UltraToolbarsManager = pForm.MainMenu
            Dim ls_Section As String = pForm.Name & "\Toolbars"
            For i As Integer = 0 To lTB.Toolbars.Count - 1
                With lTB.Toolbars(i)
                    If pbLoad Then
                        Dim ls As String = gf_GetRegSetting("BQ2013", ls_Section, "Visible" & i, "")
                        If ls <> "" Then .Visible = CBool(ls)
                        ls = gf_GetRegSetting("BQ2013", ls_Section, "Docked" & i, "")
                        If IsNumeric(ls) Then .DockedPosition = CType(CInt(ls), DockedPosition)
                    Else
                        gf_SaveRegSetting("BQ2013", ls_Section, "Visible" & i, .Visible)
                        gf_SaveRegSetting("BQ2013", ls_Section, "Docked" & i, CInt(.DockedPosition))
                    End If
                End With
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Shows a confirmation in the main window's status bar ("" clears it); pbBeep also sounds.</summary>
    Public Sub gp_ShowConfirmMessage(ByVal psMessage As String, ByVal pbBeep As Boolean, ByVal pbStatusBar As Boolean)
        If pbBeep AndAlso psMessage <> "" Then Beep()
        Dim lMain As frmMain = TryCast(Application.OpenForms("frmMain"), frmMain)
        If lMain Is Nothing Then Exit Sub
        Try
            lMain.sbFrmMain.Items(0).Text = psMessage
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Bindings"
    ''' <summary>Binding.Format: an amount shown as currency text.</summary>
    Public Sub gp_subSetCurrencyFormat(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.DesiredType IsNot GetType(String) Then Exit Sub
        If e.Value Is Nothing OrElse IsDBNull(e.Value) OrElse Not IsNumeric(e.Value) Then
            e.Value = FormatCurrency(0, CurrencyFormat)
        Else
            e.Value = FormatCurrency(e.Value, CurrencyFormat)
        End If
    End Sub

    ''' <summary>Binding.Parse: currency text back to a Decimal amount.</summary>
    Public Sub gp_subSetCurrencyToDecimal(ByVal sender As Object, ByVal e As ConvertEventArgs)
        e.Value = CDec(Val(gf_CleanNumber(e.Value)))
    End Sub
#End Region

End Module
