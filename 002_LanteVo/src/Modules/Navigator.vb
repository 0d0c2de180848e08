Option Strict Off
Option Explicit On

''' <summary>
''' Navigator procedures shared by frmNavCompany and frmNavRole: opening what is double-clicked in
''' their approvals trees.
''' </summary>
Module Navigator

    Public Sub NavigatorTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs, ByVal pbByProject As Boolean)
    End Sub

End Module
