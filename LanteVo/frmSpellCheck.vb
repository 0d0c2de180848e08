Option Strict Off
Option Explicit On

''' <summary>
''' The memo toolbars' Spell dialog: a word the dictionary lacks, with the dictionary's suggestions.
''' The user ignores it (once or everywhere in the memo), changes it to the word in Change to (once
''' or everywhere) or cancels the check.
''' </summary>
Partial Public Class frmSpellCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>What was chosen: "Ignore", "IgnoreAll", "Change" or "ChangeAll"; "" when cancelled.</summary>
    Friend fs_Action As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Shows the word with its suggestions, the first of them in Change to, and returns what was chosen.</summary>
    Friend Function ff_Ask(ByVal psWord As String, ByVal paSuggestions As IEnumerable(Of String), ByVal pOwner As IWin32Window) As String
        fs_Action = ""
        txtWord.Text = psWord
        lstSuggestions.Items.Clear()
        For Each ls As String In paSuggestions
            lstSuggestions.Items.Add(ls)
        Next
        txtChangeTo.Text = psWord
        If lstSuggestions.Items.Count > 0 Then lstSuggestions.SelectedIndex = 0
        ShowDialog(pOwner)
        Return fs_Action
    End Function

    Private Sub lstSuggestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSuggestions.SelectedIndexChanged
        If lstSuggestions.SelectedItem IsNot Nothing Then txtChangeTo.Text = CStr(lstSuggestions.SelectedItem)
    End Sub

    ''' <summary>A button chooses its Tag; a double-clicked suggestion is changed to.</summary>
    Private Sub cmd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIgnore.Click, cmdIgnoreAll.Click, cmdChange.Click, cmdChangeAll.Click, lstSuggestions.DoubleClick
        fs_Action = If(sender Is lstSuggestions, "Change", CStr(CType(sender, Control).Tag))
        DialogResult = DialogResult.OK
    End Sub

End Class
