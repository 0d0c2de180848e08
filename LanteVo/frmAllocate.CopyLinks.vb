Partial Public Class frmAllocate

    ''' <summary>
    ''' Mono shifts the text and click area of a LinkLabel that is not aligned to the left by the
    ''' alignment offset a second time, past the link's right edge, so the right-aligned Copy, Paste
    ''' and Paste Special links could not be clicked; aligned left, text and click area meet.
    ''' </summary>
    Private Sub frmAllocate_LoadCopyLinks(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        For Each lnk As System.Windows.Forms.LinkLabel In New System.Windows.Forms.LinkLabel() {lnkCopy, lnkPaste, lnkPasteSpecial}
            lnk.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Next
    End Sub

End Class
