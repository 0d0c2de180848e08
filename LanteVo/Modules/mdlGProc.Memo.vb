Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The memo boxes (RichTextBox) and their formatting toolbar (TBSpell: kCut, kCopy, kPaste,
''' kUndo, kRedo, kBold, kItalics, kUnderline, kStrikeout, kLeft, kCenter, kRight, kBullet,
''' kFontList, kFontSize, kDateTime, kNewAC, kSpell). Spelling is checked by WeCantSpell.Hunspell
''' with Debian's en_US dictionary (hunspell-en-us).
''' </summary>
Partial Module mdlGProc

    Private ReadOnly fa_StyleKeys As String() = {"kBold", "kItalics", "kUnderline", "kStrikeout"}
    Private ReadOnly fa_Styles As FontStyle() = {FontStyle.Bold, FontStyle.Italic, FontStyle.Underline, FontStyle.Strikeout}

    ''' <summary>Runs a formatting-toolbar tool on the memo, keeping the chosen style, font and size.</summary>
    Public Sub gp_SpellCheckToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs, ByVal pRTB As RichTextBox, ByVal pTB As UltraToolbarsManager, ByRef pStyle As FontStyle, ByRef psFontName As String, ByRef piFontSize As Short)
        If pRTB Is Nothing OrElse e Is Nothing OrElse e.Tool Is Nothing Then Exit Sub
        Dim ls_Key As String = e.Tool.Key
        Select Case ls_Key
            Case "kCut" : pRTB.Cut()
            Case "kCopy" : pRTB.Copy()
            Case "kPaste" : pRTB.Paste()
            Case "kUndo" : pRTB.Undo()
            Case "kRedo" : pRTB.Redo()
            Case "kLeft" : pRTB.SelectionAlignment = HorizontalAlignment.Left
            Case "kCenter" : pRTB.SelectionAlignment = HorizontalAlignment.Center
            Case "kRight" : pRTB.SelectionAlignment = HorizontalAlignment.Right
            Case "kBullet" : pRTB.SelectionBullet = Not pRTB.SelectionBullet
            Case "kDateTime" : pRTB.SelectedText = Now.ToString("g")
            Case "kNewAC" : g_objAutoComp.AddEntry(pRTB.SelectedText)
            Case "kSpell" : fp_SpellCheck(pRTB)
            Case "kBold", "kItalics", "kUnderline", "kStrikeout"
                Dim li As Integer = Array.IndexOf(fa_StyleKeys, ls_Key)
                If CType(e.Tool, StateButtonTool).Checked Then pStyle = pStyle Or fa_Styles(li) Else pStyle = pStyle And Not fa_Styles(li)
                fp_ApplyFont(pRTB, pStyle, psFontName, piFontSize)
            Case "kFontList"
                Dim ls As String = ff_ToolText(e.Tool)
                If ls <> "" Then psFontName = ls
                fp_ApplyFont(pRTB, pStyle, psFontName, piFontSize)
            Case "kFontSize"
                Dim ls As String = ff_ToolText(e.Tool)
                If IsNumeric(ls) AndAlso CDbl(ls) > 0 Then piFontSize = CShort(CDbl(ls))
                fp_ApplyFont(pRTB, pStyle, psFontName, piFontSize)
        End Select
        If ls_Key <> "kSpell" Then pRTB.Focus()
    End Sub

    Private Const fs_SpellDictionary As String = "/usr/share/hunspell/en_US.dic"
    Private fo_SpellWords As WeCantSpell.Hunspell.WordList
    Private ReadOnly fo_SpellWord As New Text.RegularExpressions.Regex("(?<![\p{L}\p{N}'])\p{L}+(?:'\p{L}+)*(?![\p{L}\p{N}])")

    ''' <summary>
    ''' Checks the memo's spelling word by word: each word the dictionary lacks is selected and shown
    ''' with its suggestions (frmSpellCheck), and the word chosen replaces it. Says when the check is
    ''' done, or that no word is misspelt; Cancel stops it where it is.
    ''' </summary>
    Private Sub fp_SpellCheck(ByVal pRTB As RichTextBox)
        If fo_SpellWords Is Nothing Then
            If Not IO.File.Exists(fs_SpellDictionary) Then
                MessageBox.Show("The spelling dictionary " & fs_SpellDictionary & " is not installed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            fo_SpellWords = WeCantSpell.Hunspell.WordList.CreateFromFiles(fs_SpellDictionary)
        End If
        Dim lo_Ignored As New List(Of String)
        Dim lo_ChangeAll As New Dictionary(Of String, String)
        Dim li_Misspelt As Integer = 0
        Dim li_Pos As Integer = 0
        Using lf As New frmSpellCheck
            Do
                Dim lm As Text.RegularExpressions.Match = fo_SpellWord.Match(pRTB.Text, li_Pos)
                If Not lm.Success Then Exit Do
                li_Pos = lm.Index + lm.Length
                If lo_Ignored.Contains(lm.Value) OrElse fo_SpellWords.Check(lm.Value) Then Continue Do
                Dim ls_New As String = Nothing
                If Not lo_ChangeAll.TryGetValue(lm.Value, ls_New) Then
                    li_Misspelt += 1
                    pRTB.Select(lm.Index, lm.Length)
                    pRTB.ScrollToCaret()
                    Select Case lf.ff_Ask(lm.Value, fo_SpellWords.Suggest(lm.Value), pRTB.FindForm)
                        Case "" : Exit Sub
                        Case "IgnoreAll" : lo_Ignored.Add(lm.Value)
                        Case "Change" : ls_New = lf.txtChangeTo.Text
                        Case "ChangeAll"
                            ls_New = lf.txtChangeTo.Text
                            lo_ChangeAll(lm.Value) = ls_New
                    End Select
                End If
                If ls_New IsNot Nothing Then
                    ' Focused, so the screens that mirror only the user's edits (the floating memo) take it.
                    pRTB.Focus()
                    pRTB.Select(lm.Index, lm.Length)
                    pRTB.SelectedText = ls_New
                    li_Pos = lm.Index + ls_New.Length
                End If
            Loop
        End Using
        MessageBox.Show(If(li_Misspelt = 0, "No misspelt word was found.", "The spelling check is complete."), My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Function ff_ToolText(ByVal pTool As Object) As String
        Try
            Dim lo As Object = pTool.Text
            Return If(lo Is Nothing, "", lo.ToString)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub fp_ApplyFont(ByVal pRTB As RichTextBox, ByVal pStyle As FontStyle, ByVal psFontName As String, ByVal piFontSize As Short)
        Try
            pRTB.SelectionFont = New Font(If(psFontName = "", pRTB.Font.FontFamily.Name, psFontName), If(piFontSize > 0, CSng(piFontSize), pRTB.Font.Size), pStyle)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Shows the style, font and size of the memo's selection on the formatting toolbar.</summary>
    Public Sub gp_RTBSelectionChanged(ByVal sender As Object, ByVal e As EventArgs, ByVal pRTB As Object, ByVal pTB As UltraToolbarsManager)
        Dim lRTB As RichTextBox = TryCast(pRTB, RichTextBox)
        If lRTB Is Nothing OrElse pTB Is Nothing Then Exit Sub
        Dim lFont As Font
        Try
            lFont = lRTB.SelectionFont
        Catch ex As NullReferenceException
            ' Mono's RichTextBox fails here with the caret on a new, empty last line.
            Exit Sub
        End Try
        If lFont Is Nothing Then Exit Sub
        Dim lb_Events As Boolean = pTB.EventManager.AllEventsEnabled
        pTB.EventManager.AllEventsEnabled = False
        Try
            For i As Integer = 0 To fa_StyleKeys.Length - 1
                CType(pTB.Tools(fa_StyleKeys(i)), StateButtonTool).Checked = (lFont.Style And fa_Styles(i)) <> 0
            Next
            Dim lo As Object = pTB.Tools("kFontList")
            lo.Text = lFont.FontFamily.Name
            lo = pTB.Tools("kFontSize")
            lo.Text = CStr(CInt(lFont.SizeInPoints))
        Catch ex As Exception
        Finally
            pTB.EventManager.AllEventsEnabled = lb_Events
        End Try
    End Sub

    ''' <summary>Gives the memo the memo font chosen in the settings (Arial 10 by default).</summary>
    Public Sub gp_GlobalMemoFontSettings(ByVal pRTB As RichTextBox, ByVal pTB As UltraToolbarsManager)
        Dim ls_Font As String = gf_GetRegSetting("BQ2013", "GENERAL", "MemoFontName", "Arial")
        Dim ls_Size As String = gf_GetRegSetting("BQ2013", "GENERAL", "MemoFontSize", "10")
        Try
            pRTB.Font = New Font(ls_Font, If(IsNumeric(ls_Size), CSng(ls_Size), 10.0!))
        Catch ex As Exception
        End Try
        gp_RTBSelectionChanged(pRTB, EventArgs.Empty, pRTB, pTB)
    End Sub

    ''' <summary>Restores (pbLoad) or saves where the form's formatting toolbar floats or docks.</summary>
    Public Sub gp_TBSpellProcess(ByVal psFormName As String, ByVal pTB As UltraToolbarsManager, ByVal pbLoad As Boolean)
        Dim ls_Section As String = psFormName & "\TBSpell"
        Try
            With pTB.Toolbars(0)
                If pbLoad Then
                    Dim ls As String = gf_GetRegSetting("BQ2013", ls_Section, "DockedPosition", "")
                    If IsNumeric(ls) Then .DockedPosition = CType(CInt(ls), DockedPosition)
                    Dim ls_X As String = gf_GetRegSetting("BQ2013", ls_Section, "FloatingX", "")
                    Dim ls_Y As String = gf_GetRegSetting("BQ2013", ls_Section, "FloatingY", "")
                    If IsNumeric(ls_X) AndAlso IsNumeric(ls_Y) Then .FloatingLocation = New Point(CInt(ls_X), CInt(ls_Y))
                Else
                    gf_SaveRegSetting("BQ2013", ls_Section, "DockedPosition", CInt(.DockedPosition))
                    gf_SaveRegSetting("BQ2013", ls_Section, "FloatingX", .FloatingLocation.X)
                    gf_SaveRegSetting("BQ2013", ls_Section, "FloatingY", .FloatingLocation.Y)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Gives an empty memo the memo font chosen in the settings.</summary>
    Public Sub gp_SetSpellCheckDefaults(ByVal pRTB As RichTextBox)
        If pRTB.TextLength > 0 Then Exit Sub
        Try
            pRTB.Font = New Font(gf_GetRegSetting("BQ2013", "GENERAL", "MemoFontName", "Arial"), CSng(Val(gf_GetRegSetting("BQ2013", "GENERAL", "MemoFontSize", "10"))))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Binding.Format for a RichTextBox's Rtf: plain or empty memo text becomes RTF.</summary>
    Public Sub gp_subSetRTFFormat(ByVal sender As Object, ByVal e As ConvertEventArgs)
        Dim ls As String = If(e.Value Is Nothing OrElse IsDBNull(e.Value), "", e.Value.ToString)
        If ls.StartsWith("{\rtf", StringComparison.Ordinal) Then Exit Sub
        Using lRTB As New RichTextBox
            lRTB.Text = ls
            e.Value = lRTB.Rtf
        End Using
    End Sub

End Module

''' <summary>
''' The memo auto-complete (g_objAutoComp): phrases kept in the company setting AUTOCOMPLETE_LIST,
''' one a line. Ctrl+Space in a memo completes the word before the cursor with the first phrase
''' that starts with it; kNewAC adds the selected text as a phrase.
''' </summary>
Public Class clsAutoComplete
    Private fa_Phrases As New List(Of String)
    Private fb_Loaded As Boolean

    Public Sub Reload()
        fa_Phrases.Clear()
        Try
            For Each ls As String In gf_GetSettings("AUTOCOMPLETE", "LIST", "String", "").Split(ControlChars.Lf)
                If ls.Trim <> "" Then fa_Phrases.Add(ls.Trim)
            Next
        Catch ex As Exception
        End Try
        fb_Loaded = True
    End Sub

    Public Sub AddEntry(ByVal psPhrase As String)
        psPhrase = If(psPhrase, "").Trim
        If psPhrase = "" Then Exit Sub
        If Not fb_Loaded Then Reload()
        If fa_Phrases.Contains(psPhrase) Then Exit Sub
        fa_Phrases.Add(psPhrase)
        ff_WriteSettings("AUTOCOMPLETE", "LIST", String.Join(ControlChars.Lf, fa_Phrases))
    End Sub

    Public Sub cf_traceKey(ByVal pRTB As RichTextBox, ByVal e As KeyEventArgs)
        If Not (e.Control AndAlso e.KeyCode = Keys.Space) OrElse pRTB.ReadOnly Then Exit Sub
        If Not fb_Loaded Then Reload()
        Dim li_End As Integer = pRTB.SelectionStart
        Dim li_Start As Integer = li_End
        While li_Start > 0 AndAlso Not Char.IsWhiteSpace(pRTB.Text(li_Start - 1))
            li_Start -= 1
        End While
        Dim ls_Word As String = pRTB.Text.Substring(li_Start, li_End - li_Start)
        If ls_Word = "" Then Exit Sub
        For Each ls As String In fa_Phrases
            If ls.StartsWith(ls_Word, StringComparison.CurrentCultureIgnoreCase) Then
                pRTB.Select(li_Start, li_End - li_Start)
                pRTB.SelectedText = ls
                e.Handled = True
                e.SuppressKeyPress = True
                Exit For
            End If
        Next
    End Sub
End Class
