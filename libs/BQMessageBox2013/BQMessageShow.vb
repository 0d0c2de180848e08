Option Strict Off
Option Explicit On

''' <summary>
''' A message box whose buttons carry the caller's own texts: Show puts up a modal dialog with the
''' message, the icon and the buttons of the button type (labelled with the texts given, else
''' with the usual words) and returns which one the user chose.
''' </summary>
Public NotInheritable Class BQMessageShow

    Public Enum BQButtonType
        OK = 0
        YesNo = 1
        YesNoCancel = 2
    End Enum

    Public Enum BQIconType
        None = 0
        Information = 1
        Question = 2
        Warning = 3
    End Enum

    Public Enum BQDefaultSelectedButton
        Button1 = 0
        Button2 = 1
        Button3 = 2
    End Enum

    Public Enum BQDialogResult
        None = 0
        OK = 1
        Yes = 2
        No = 3
        Cancel = 4
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shows the message and waits for a button. pButton1Text to pButton3Text label the buttons
    ''' in order (an empty text keeps the usual word); the fourth and fifth texts belong to button
    ''' types with more buttons and are not shown for the three types here. Closing the box counts
    ''' as Cancel where there is a Cancel button, else as the last button.
    ''' </summary>
    Public Shared Function Show(ByVal pText As String, ByVal pCaption As String, ByVal pButtons As BQButtonType, ByVal pIcon As BQIconType, ByVal pDefaultButton As BQDefaultSelectedButton, _
            Optional ByVal pButton1Text As String = "", Optional ByVal pButton2Text As String = "", Optional ByVal pButton3Text As String = "", _
            Optional ByVal pButton4Text As String = "", Optional ByVal pButton5Text As String = "") As BQDialogResult

        Dim la_Results As BQDialogResult()
        Dim la_Words As String()
        Select Case pButtons
            Case BQButtonType.YesNo
                la_Results = New BQDialogResult() {BQDialogResult.Yes, BQDialogResult.No}
                la_Words = New String() {"Yes", "No"}
            Case BQButtonType.YesNoCancel
                la_Results = New BQDialogResult() {BQDialogResult.Yes, BQDialogResult.No, BQDialogResult.Cancel}
                la_Words = New String() {"Yes", "No", "Cancel"}
            Case Else
                la_Results = New BQDialogResult() {BQDialogResult.OK}
                la_Words = New String() {"OK"}
        End Select
        Dim la_Texts As String() = {pButton1Text, pButton2Text, pButton3Text}

        Using lo_Form As New Form, lo_Label As New Label, lo_Icon As New PictureBox
            Dim lo_Result As BQDialogResult = la_Results(la_Results.Length - 1)
            If Array.IndexOf(la_Results, BQDialogResult.Cancel) >= 0 Then lo_Result = BQDialogResult.Cancel

            lo_Form.Text = pCaption & ""
            lo_Form.FormBorderStyle = FormBorderStyle.FixedDialog
            lo_Form.MaximizeBox = False
            lo_Form.MinimizeBox = False
            lo_Form.ShowInTaskbar = False
            lo_Form.StartPosition = FormStartPosition.CenterScreen

            Dim lo_SysIcon As Icon = Nothing
            Select Case pIcon
                Case BQIconType.Information : lo_SysIcon = SystemIcons.Information
                Case BQIconType.Question : lo_SysIcon = SystemIcons.Question
                Case BQIconType.Warning : lo_SysIcon = SystemIcons.Warning
            End Select
            Dim li_Left As Integer = 12
            Dim li_Bottom As Integer = 0
            If lo_SysIcon IsNot Nothing Then
                lo_Icon.Image = lo_SysIcon.ToBitmap
                lo_Icon.SizeMode = PictureBoxSizeMode.AutoSize
                lo_Icon.Location = New Point(12, 12)
                lo_Form.Controls.Add(lo_Icon)
                li_Left = 12 + lo_Icon.Width + 12
                li_Bottom = lo_Icon.Bottom
            End If

            lo_Label.AutoSize = True
            lo_Label.MaximumSize = New Size(420, 0)
            lo_Label.Text = pText & ""
            lo_Label.Location = New Point(li_Left, 16)
            lo_Form.Controls.Add(lo_Label)

            Dim li_X As Integer = li_Left
            Dim li_Top As Integer = Math.Max(lo_Label.Bottom, li_Bottom) + 16
            For li As Integer = 0 To la_Results.Length - 1
                Dim lo_Button As New Button
                lo_Button.Text = If(la_Texts(li) = "", la_Words(li), la_Texts(li))
                lo_Button.SetBounds(li_X, li_Top, Math.Max(80, TextRenderer.MeasureText(lo_Button.Text, lo_Button.Font).Width + 16), 25)
                li_X = lo_Button.Right + 6
                lo_Button.Tag = la_Results(li)
                AddHandler lo_Button.Click, Sub(sender As Object, e As EventArgs)
                                                lo_Result = CType(CType(sender, Button).Tag, BQDialogResult)
                                                lo_Form.DialogResult = DialogResult.OK
                                            End Sub
                lo_Form.Controls.Add(lo_Button)
                If li = CInt(pDefaultButton) Then lo_Form.AcceptButton = lo_Button
                If la_Results(li) = BQDialogResult.Cancel Then lo_Form.CancelButton = lo_Button
            Next
            lo_Form.ClientSize = New Size(Math.Max(lo_Label.Right, li_X - 6) + 12, li_Top + 25 + 12)
            AddHandler lo_Form.Shown, Sub() CType(lo_Form.AcceptButton, Button).Focus()

            lo_Form.ShowDialog()
            Return lo_Result
        End Using
    End Function

End Class
