Option Strict Off
Option Explicit On

''' <summary>
''' An input box that can hide what is typed: Show puts up a modal dialog with the prompt and one
''' text box and returns the text; UserDialogResult tells whether the user chose OK or Cancel.
''' </summary>
Public NotInheritable Class BQInputBox

    Private Shared fo_UserDialogResult As DialogResult = DialogResult.None

    Private Sub New()
    End Sub

    ''' <summary>The button that closed the last input box (OK or Cancel).</summary>
    Public Shared ReadOnly Property UserDialogResult() As DialogResult
        Get
            Return fo_UserDialogResult
        End Get
    End Property

    ''' <summary>
    ''' Shows the prompt with pDefaultResponse in the text box; pPasswordChar (when not empty)
    ''' hides the typing. pXPos/pYPos place the box on the screen in pixels (-1 centres it).
    ''' pHelpFile/pContext name a help topic; with no help file there is no Help button.
    ''' Returns the text on OK and "" on Cancel.
    ''' </summary>
    Public Shared Function Show(ByVal pPrompt As String, ByVal pTitle As String, ByVal pDefaultResponse As String, ByVal pPasswordChar As String, _
            ByVal pXPos As Integer, ByVal pYPos As Integer, ByVal pHelpFile As String, ByVal pContext As Integer) As String

        Using lo_Form As New Form, lo_Label As New Label, lo_Text As New TextBox, lo_OK As New Button, lo_Cancel As New Button
            lo_Form.Text = pTitle & ""
            lo_Form.FormBorderStyle = FormBorderStyle.FixedDialog
            lo_Form.MaximizeBox = False
            lo_Form.MinimizeBox = False
            lo_Form.ShowInTaskbar = False
            lo_Form.ClientSize = New Size(360, 110)
            If pXPos >= 0 AndAlso pYPos >= 0 Then
                lo_Form.StartPosition = FormStartPosition.Manual
                lo_Form.Location = New Point(pXPos, pYPos)
            Else
                lo_Form.StartPosition = FormStartPosition.CenterScreen
            End If

            lo_Label.Text = pPrompt & ""
            lo_Label.SetBounds(12, 12, 336, 20)
            lo_Text.SetBounds(12, 36, 336, 20)
            lo_Text.Text = pDefaultResponse & ""
            If (pPasswordChar & "") <> "" Then lo_Text.PasswordChar = pPasswordChar.Chars(0)
            lo_OK.Text = "OK"
            lo_OK.DialogResult = DialogResult.OK
            lo_OK.SetBounds(192, 72, 75, 25)
            lo_Cancel.Text = "Cancel"
            lo_Cancel.DialogResult = DialogResult.Cancel
            lo_Cancel.SetBounds(273, 72, 75, 25)
            lo_Form.Controls.AddRange(New Control() {lo_Label, lo_Text, lo_OK, lo_Cancel})
            lo_Form.AcceptButton = lo_OK
            lo_Form.CancelButton = lo_Cancel
            If (pHelpFile & "") <> "" Then
                lo_Form.HelpButton = True
                AddHandler lo_Form.HelpButtonClicked, Sub(sender As Object, e As System.ComponentModel.CancelEventArgs)
                                                          Help.ShowHelp(lo_Form, pHelpFile, HelpNavigator.TopicId, CStr(pContext))
                                                          e.Cancel = True
                                                      End Sub
            End If

            fo_UserDialogResult = lo_Form.ShowDialog()
            If fo_UserDialogResult <> DialogResult.OK Then fo_UserDialogResult = DialogResult.Cancel
            If fo_UserDialogResult = DialogResult.OK Then Return lo_Text.Text
            Return ""
        End Using
    End Function

End Class
