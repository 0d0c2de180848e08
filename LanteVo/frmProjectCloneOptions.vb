'---------------------------------------------------------------------------------------
' Module    : frmProjectCloneOptions
' DateTime  : 2/5/2007 13:46
' Purpose   : GUI used to set the clone options while cloning the project in BQ.
'---------------------------------------------------------------------------------------

Public Class frmProjectCloneOptions

    ''' <summary>
    ''' Setting DialogResult to a value other than None closes a form shown with ShowDialog and
    ''' hands that value back to the caller.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmProjectCloneOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception, such as an empty label array, stops the remaining steps silently but
        ' still lets the form open.
        Try

            Me.BackColor = gc_FormColor
            ''Select all Checkboxes
            Me.chkSubProjects.Checked = True
            ' Five options start checked, while chkProjectMemos and chkProjectAllocations keep
            ' their designer state.
            Me.chkProjectRules.Checked = True
            Me.chkProjectControl.Checked = True
            Me.chkGroupAssoc.Checked = True
            Me.chkInvTemplates.Checked = True
            ''Customized the Project Caption from Options
            Me.chkSubProjects.Text = Me.chkSubProjects.Text.Replace("Project", gs_Project_CusLabels(0))
            Me.chkProjectRules.Text = Me.chkProjectRules.Text.Replace("Project", gs_Project_CusLabels(0))
            Me.chkProjectControl.Text = Me.chkProjectControl.Text.Replace("Project", gs_Project_CusLabels(0))
            Me.chkProjectMemos.Text = Me.chkProjectMemos.Text.Replace("Project", gs_Project_CusLabels(0))
            Me.chkGroupAssoc.Text = Me.chkGroupAssoc.Text.Replace("Project", gs_Project_CusLabels(0))
            Me.chkProjectAllocations.Text = Me.chkProjectAllocations.Text.Replace("Project", gs_Project_CusLabels(0))

        Catch mhExcp As Exception

        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The toolbar's kOK and kClose keys set the same results as the two buttons, and other keys do
    ''' nothing.
    ''' </summary>
    Private Sub TB_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick

        ''Perform the action of the tool selected from the toolbar
        Select Case e.Tool.Key

            Case "kHelp"

                Try

                    ' Help failures are swallowed, so the dialog stays open.
                    gp_ShowHelp(286, Me)

                Catch mhExcp As Exception

                    ''..Catch the error descriptions...
                    '' no message needed.
                End Try

            Case "kOK"

                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case "kClose"

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End Select

    End Sub

End Class
