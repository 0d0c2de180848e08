' Rebuilds the tree through fp_FillTreeNode when refresh is clicked or the project-view box is
' released, and keeps pnlCompany centred when gb_TabMdi is set or the form is maximized.
Partial Public Class frmNavCompany
    Inherits System.Windows.Forms.Form

    Private Sub lblTERefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTERefresh.Click
        Cursor.Current = Cursors.WaitCursor
        ' Processing pending messages lets the wait cursor show before the rebuild ties up the UI
        ' thread.
        Application.DoEvents()
        fp_FillTreeNode()

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' MouseUp is not raised by keyboard toggles.
    ''' </summary>
    Private Sub chkViewbyProject_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkViewbyProject.MouseUp
        fp_FillTreeNode()
    End Sub

    Private Sub frmNavCompany_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If gb_TabMdi = True Or Me.WindowState = FormWindowState.Maximized Then
            Dim li_Left, li_Top, li_Width, li_Height As Integer
            li_Width = Me.pnlCompany.Width
            li_Height = Me.pnlCompany.Height
            ' With a form width of 1000 and a panel width of 600, the left edge is 200.
            li_Left = CInt((Me.Width - li_Width) / 2)
            li_Top = CInt((Me.Height - li_Height) / 2)
            Me.pnlCompany.Left = li_Left
            Me.pnlCompany.Top = li_Top
        End If
    End Sub

    Private Sub lblClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClose.Click
        Me.Close()
    End Sub


End Class
