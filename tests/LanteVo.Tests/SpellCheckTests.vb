' Checks the Spell tool of a client's floating memo end to end. A Windows Forms timer ticks every
' 50 ms on the UI thread while the spell dialog is up and plays the user. For each misspelt word
' it picks the right suggestion and presses Change. The first run corrects both words and reports
' completion, and the second run finds nothing. Saving the client then stores the corrected memo,
' so the screen closes without asking.
Imports LanteVo

''' <summary>The memo toolbars' Spell tool, on a client's floating memo.</summary>
Public Class SpellCheckTests

    <Fact>
    Public Sub Spell_ChangesEachMisspeltWordToTheSuggestionChosen_AndSaysWhenNoneIsLeft()
        TestCompany.Open()
        gf_ExecuteQuery("INSERT INTO Client (ClientID, ClientCompany, Status) VALUES ('C1', 'One Ltd', 'Active')", cnGlobal)
        ' A Windows Forms timer raises Tick on the UI thread, so its handler can reach the spell
        ' dialog while the Spell tool's call is still running.
        Using lDialogs As New Dialogs(GetType(frmSpellCheck)), lo_Timer As New Timer With {.Interval = 50}
            Dim lClient As frmClient = frmClient.DefInstance
            lClient.Show()
            DialogJobsTests.Click(lClient.TB, "kMemo")
            Dim lMemo As frmFloatingMemo = lClient.f_FloatingMemo
            lMemo.txtMemo.Text = "helo wrold"
            ' The user picks the right word among the suggestions of each misspelt one.
            Dim la_Asked As New List(Of String)
            AddHandler lo_Timer.Tick,
                Sub()
                    Dim lf As frmSpellCheck = Application.OpenForms.OfType(Of frmSpellCheck)().FirstOrDefault(Function(f) f.Visible)
                    ' Each word is handled once: a later tick that still sees the same word is
                    ' skipped, so Change is pressed once per word.
                    If lf Is Nothing OrElse la_Asked.Contains(lf.txtWord.Text) Then Exit Sub
                    la_Asked.Add(lf.txtWord.Text)
                    ' "helo" becomes "hello" and any other word, here "wrold", becomes "world".
                    lf.lstSuggestions.SelectedItem = If(lf.txtWord.Text = "helo", "hello", "world")
                    lf.cmdChange.PerformClick()
                End Sub
            lo_Timer.Start()
            DialogJobsTests.Click(lMemo.TBSpell, "kSpell")
            ' The words were asked in the order they appear in the memo.
            Assert.Equal({"helo", "wrold"}, la_Asked)
            ' TrimEnd allows for whitespace after the text.
            Assert.Equal("hello world", lMemo.txtMemo.Text.TrimEnd())
            Assert.True(lDialogs.Saw("The spelling check is complete."), String.Join("|", lDialogs.Seen))
            DialogJobsTests.Click(lMemo.TBSpell, "kSpell")
            ' The count is still 2, so the second run showed no word to correct.
            Assert.Equal(2, la_Asked.Count)
            Assert.True(lDialogs.Saw("No misspelt word was found."), String.Join("|", lDialogs.Seen))
            lMemo.Close()
            ' The corrected memo is saved, so the screen closes without asking (and no later test finds it open).
            DialogJobsTests.Click(lClient.TB, "kSave")
            Assert.Contains("hello world", CStr(gf_ExecuteQueryScalar("SELECT ClientMemo FROM Client WHERE ClientID = 'C1'", cnGlobal, True)))
            lClient.Close()
            Assert.True(lClient.IsDisposed, String.Join("|", lDialogs.Seen))
        End Using
    End Sub

End Class
