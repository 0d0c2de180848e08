' Handles the update window's actions: links in the label or message text go to gp_RunProcess, and
' the toolbar shows help, starts the download or closes the form.
Imports Infragistics.Win.UltraWinToolbars
Public Class frmUpdate

    Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
        ' Runs the label's Tag rather than the text of the clicked link.
        gp_RunProcess(sender.Tag)
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kHelp"
                ' Errors from showing help are ignored, so the window stays open.
                On Error Resume Next
                gp_ShowHelp(10, Me)
            Case "kDownload"
                Me.Visible = False
                gp_GetUpdates(False)
                Me.Close()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub txtMessage_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtMessage.LinkClicked
        gp_RunProcess(e.LinkText)
    End Sub

End Class
