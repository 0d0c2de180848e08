' Sets fs_LoadPath from gf_NavigatorPath before the base OnLoad raises Load, so Load handlers
' already see it.
Option Strict Off
Option Explicit On

Partial Public Class frmNavCompany
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        fs_LoadPath = gf_NavigatorPath()
        MyBase.OnLoad(e)
    End Sub

End Class
